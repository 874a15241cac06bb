''' <summary>
''' Checks a string against a pattern that may join several conditions with an "or" and an "and"
''' separator, e.g. "*abc*&*def*|xyz" with "|" and "&".
''' </summary>
Public Module StringCheckers

    ''' <summary>
    ''' The pattern is split at OrSeparator into alternatives and each alternative at AndSeparator
    ''' into terms; the check passes when every term of one alternative passes. Round brackets
    ''' around an alternative are dropped. A term passes by Like when UseLike is set, by equality
    ''' when MatchExact is set, and otherwise when the string contains it.
    ''' </summary>
    ''' <param name="TrimSpaces">spaces around the string and around each term are ignored</param>
    Public Function CheckStrings(ByVal StringToCheck As String, ByVal Pattern As String, ByVal MatchCase As Boolean, ByVal MatchExact As Boolean, ByVal TrimSpaces As Boolean, ByVal UseLike As Boolean, Optional ByVal OrSeparator As String = "|", Optional ByVal AndSeparator As String = "&") As Boolean
        Try
            If StringToCheck Is Nothing Then StringToCheck = ""
            If Pattern Is Nothing Then Pattern = ""
            If Not MatchCase Then
                StringToCheck = StringToCheck.ToLower
                Pattern = Pattern.ToLower
            End If
            If TrimSpaces Then StringToCheck = StringToCheck.Trim

            For Each Alternative As String In Pattern.Split({OrSeparator}, StringSplitOptions.None)
                If Alternative.StartsWith("(") AndAlso Alternative.EndsWith(")") Then Alternative = Alternative.Substring(1, Alternative.Length - 2)
                Dim AllTermsPass As Boolean = True
                For Each Term As String In Alternative.Split({AndSeparator}, StringSplitOptions.None)
                    If TrimSpaces Then Term = Term.Trim
                    If UseLike Then
                        AllTermsPass = StringToCheck Like Term
                    ElseIf MatchExact Then
                        AllTermsPass = (StringToCheck = Term)
                    Else
                        AllTermsPass = StringToCheck.Contains(Term)
                    End If
                    If Not AllTermsPass Then Exit For
                Next
                If AllTermsPass Then Return True
            Next
        Catch ex As Exception
            MsgBox("CheckersLS.StringCheckers.CheckStrings : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Compares two lists of strings item by item.
    ''' </summary>
    ''' <param name="SameOrder">the items must stand in the same order in both lists</param>
    ''' <param name="AllowExtraItems">the second list may hold items that the first one lacks</param>
    Public Function CheckArrays(ByVal FirstArray() As String, ByVal SecondArray() As String, ByVal MatchCase As Boolean, ByVal SameOrder As Boolean, ByVal AllowExtraItems As Boolean) As Boolean
        If FirstArray Is Nothing OrElse SecondArray Is Nothing Then Return FirstArray Is SecondArray
        If AllowExtraItems Then
            If FirstArray.Length > SecondArray.Length Then Return False
        ElseIf FirstArray.Length <> SecondArray.Length Then
            Return False
        End If
        Dim Comparison As StringComparison = If(MatchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
        Dim Unused As New List(Of String)(SecondArray)
        For i As Integer = 0 To FirstArray.Length - 1
            Dim Item As String = FirstArray(i)
            If SameOrder Then
                If Not String.Equals(Item, SecondArray(i), Comparison) Then Return False
            Else
                Dim Found As Integer = Unused.FindIndex(Function(s) String.Equals(Item, s, Comparison))
                If Found < 0 Then Return False
                Unused.RemoveAt(Found)
            End If
        Next
        Return True
    End Function

End Module
