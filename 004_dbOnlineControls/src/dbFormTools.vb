' Copies values held in a hashtable onto the controls of one form, matching each key to a
' control's name. The constructor builds a mySQLServer object for the chosen server. It applies
' the external connection string only when the external selection is used. UpdateFormFields looks
' up each key anywhere in the form's control tree and dispatches on the control's exact runtime
' type. A TextBox gets its Text and a CheckBox gets its Checked value, and each write is
' marshalled onto the form's UI thread. While FormData is Nothing, UpdateFormFields does nothing.
Imports System
Imports System.Collections
Imports System.Windows.Forms
Imports sTools

Public Class dbFormTools
    Private myForm As Form
    Private FormData As Hashtable
    Private myS As mySQLServer

    Public Sub New(ByVal myForm As Form, mySqlServerSelection As sTools.mySQLServer.mySQLServers, mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String, Optional ByVal ExternalConnectionString As String = "")
        Me.myForm = myForm
        myS = New mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", mySqlServerSelection, False)
        ' For any other server selection, ExternalConnectionString is ignored.
        If mySqlServerSelection = mySQLServer.mySQLServers.DTWEBTOOLSExternal Then
            myS.SetExternalmySQLServer(ExternalConnectionString)
        End If
    End Sub

    Private Delegate Sub SetTextCallback(ByVal myControl As Object, ByVal [Text] As String)

    ''' <summary>
    ''' myControl is typed Object, so InvokeRequired and Text are resolved at run time. When called
    ''' off the UI thread, the method re-invokes itself through the form and waits for it to finish.
    ''' On that second pass InvokeRequired is False, so the assignment runs.
    ''' </summary>
    Private Sub SetText(ByVal myControl As Object, ByVal [Text] As String)
        If myControl.InvokeRequired Then
            Dim d As New SetTextCallback(AddressOf SetText)
            myForm.Invoke(d, New Object() {myControl, [Text]})
        Else
            myControl.Text = [Text]
        End If
    End Sub

    Private Delegate Sub SetCheckedCallback(ByVal myControl As Object, ByVal [Checked] As String)

    ''' <summary>
    ''' This follows the same marshalling pattern as SetText. The string is converted to Boolean at
    ''' run time when it is assigned, so it must be text that converts, such as "True".
    ''' </summary>
    Private Sub SetChecked(ByVal myControl As Object, ByVal [Checked] As String)
        If myControl.InvokeRequired Then
            Dim d As New SetCheckedCallback(AddressOf SetChecked)
            myForm.Invoke(d, New Object() {myControl, [Checked]})
        Else
            myControl.Checked = [Checked]
        End If
    End Sub

    Public Sub UpdateFormFields()
        If FormData Is Nothing Then
            Exit Sub
        End If

        For Each key As String In FormData.Keys
            ' Passing True searches nested containers as well as the form's direct children.
            Dim mycontarr() As Control = myForm.Controls.Find(key, True)
            ' A key with no matching control, or with several, is skipped.
            If mycontarr.Count = 1 Then
                ' Matching is on the full type name, so a class derived from TextBox or CheckBox
                ' falls into no case.
                Select Case mycontarr(0).GetType.ToString
                    Case "System.Windows.Forms.TextBox"
                        SetText(mycontarr(0), FormData(key).ToString)
                    Case "System.Windows.Forms.CheckBox"
                        SetChecked(mycontarr(0), FormData(key).ToString)
                    ' These control types are listed but take no action.
                    Case "System.Windows.Forms.NumericUpDown"
                    Case "System.Windows.Forms.DateTimePicker"
                    Case "System.Windows.Forms.ComboBox"
                    Case "System.Windows.Forms.RadioButton"
                End Select
            End If
        Next
    End Sub

End Class
