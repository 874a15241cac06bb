Public Class Encrypt


 Private UsagePassword As String

 Public Sub New(Optional ByVal UsagePassword As String = "")
  Me.UsagePassword = UsagePassword
 End Sub

#Region "Error Handling"

 ''' <summary>
 ''' Last failure text, set by FileED and by the error handlers of the string routines;
 ''' GetErrorMessage clears it when read.
 ''' </summary>
 Private ErrorMessage As String

 ''' <summary>
 ''' Returns the pending message and resets it to empty inside a lock on this instance, so each
 ''' message is handed out once.
 ''' </summary>
 Public Function GetErrorMessage() As String
  SyncLock Me
   GetErrorMessage = ErrorMessage
   ErrorMessage = ""
  End SyncLock
 End Function

 ''' <summary>
 ''' Gate for the string routines: compares the constructor's value with the literal that
 ''' GetMyEncrDecrPass also returns.
 ''' </summary>
 Private Function IsUsagePasswordOk() As Boolean
  If UsagePassword = "00105105400100104<5<:04Z4<51049" Then Return True
  Return False
 End Function

 ''' <summary>
 ''' The usage password that this class and the other library classes check.
 ''' </summary>
 Public Shared Function GetMyEncrDecrPass() As String
  Return "00105105400100104<5<:04Z4<51049"
 End Function

#End Region

 ''' <summary>
 ''' Output layout is two letters coding the pad lengths, then the first pad, the ciphertext and the
 ''' second pad; pads of 3 and 5 give "ce", 3 random characters, EncryptString(inS) and 5 random
 ''' characters.
 ''' </summary>
 Public Function EncryptStringInRandomString(ByVal inS As String, Optional ByRef WasEncryptOk As Boolean = False) As String

  If IsUsagePasswordOk() = False Then
   WasEncryptOk = False : Return ""
  End If

  Dim FirstTixeaAporito As Integer
  Dim SecondTixeaAporito As Integer

  Dim FirstAporitoString As String
  Dim SecondAporitoString As String

  Randomize(CDbl(Now.Second + Now.Minute + Now.Hour + Now.Day))

  ' Rnd()*1000 lies in [0,1000); Mod 24 plus 1 gives [1,25), and CInt rounds that to a whole
  ' length, so the letter built below stays within 'a' to 'y'.
  FirstTixeaAporito = CInt(Rnd() * 1000 Mod 24 + 1)
  SecondTixeaAporito = CInt(Rnd() * 1000 Mod 24 + 1)

  FirstAporitoString = GetRandomString(FirstTixeaAporito)
  SecondAporitoString = GetRandomString(SecondTixeaAporito)


  Dim FirstAporitoStartChr As String
  Dim SecondAporitoStartChr As String
  ' Chr(96 + length) stores each pad length as one lowercase letter, which
  ' DecryptStringInRandomString turns back into a number.
  FirstAporitoStartChr = Chr(96 + FirstTixeaAporito)
  SecondAporitoStartChr = Chr(96 + SecondTixeaAporito)

  Dim StringEncrypt As String
  Dim newString As String
  StringEncrypt = EncryptString(inS, WasEncryptOk)
  ' On failure the padding is dropped and an empty string returned, with WasEncryptOk left False
  ' by EncryptString.
  If WasEncryptOk = True Then
   newString = FirstAporitoStartChr & SecondAporitoStartChr & FirstAporitoString & StringEncrypt & SecondAporitoString
  Else
   newString = ""
  End If

  Return newString

 End Function

 Public Function DecryptStringInRandomString(ByVal inS As String, Optional ByRef WasEncryptOk As Boolean = False) As String

  If IsUsagePasswordOk() = False Then WasEncryptOk = False : Return ""

  Dim FirstTexeaAporitoStart As Integer
  Dim SecondTexeaAporitoStart As Integer
  ' The two leading letters give the pad lengths; inS needs at least two characters, since Chars
  ' throws otherwise and this method has no error handler.
  FirstTexeaAporitoStart = Asc(inS.Chars(0)) - 96
  SecondTexeaAporitoStart = Asc(inS.Chars(1)) - 96

  Dim outString As String
  ' Skips the two letters and the first pad and drops the trailing pad: with "ce" and a
  ' 20-character input, Substring(5, 20 - 5 - 3 - 2) keeps the 10 ciphertext characters.
  outString = inS.Substring(FirstTexeaAporitoStart + 2, inS.Length - SecondTexeaAporitoStart - FirstTexeaAporitoStart - 2)
  outString = DecryptString(outString, WasEncryptOk)
  If WasEncryptOk = True Then
   Return outString
  Else
   Return ""
  End If

 End Function

 ''' <summary>
 ''' Each code is StartAsciiCode plus a random remainder below EndAsciiCode - StartAsciiCode,
 ''' rounded by CInt, so the defaults cover '0' through '~'; the current Rnd sequence is used
 ''' without reseeding.
 ''' </summary>
 Public Function GetRandomString(ByVal StrLen As Integer, Optional ByVal StartAsciiCode As Integer = 48, Optional ByVal EndAsciiCode As Integer = 126) As String
  If IsUsagePasswordOk() = False Then
   Return ""
  End If
  Dim RS As String = ""

  For i As Integer = 1 To StrLen
   RS &= Chr(CInt(Rnd() * 1000 Mod (EndAsciiCode - StartAsciiCode) + StartAsciiCode))
  Next

  Return RS
 End Function

 Private LastRandomFileName As String
 ''' <summary>
 ''' Returns the path FileED built on its last call with RandomDestFile, or Nothing if it has built
 ''' none.
 ''' </summary>
 Public Function GetLastRandomFile() As String
  Dim rStr As String
  rStr = LastRandomFileName
  Return rStr
 End Function

 ''' <summary>
 ''' Copies Source to Dest and rewrites up to HeaderBytesLen leading bytes of the copy only; returns
 ''' True on success, otherwise False with the reason in ErrorMessage.
 ''' </summary>
 Public Function FileED(ByVal Source As String, ByVal Dest As String, Optional ByVal HeaderBytesLen As Integer = 10000, Optional ByVal DeleteDestFileIfExistes As Boolean = True, Optional ByVal RandomDestFile As Boolean = False, Optional ByVal RandomDestFilePrefix As String = "zzz_") As Boolean

  Dim BadChars As Char() = {"\"c, "/"c, "*"c, "?"c, ":"c, "<"c, ">"c, "|"c, """"c, "."c}

  ' VB array bounds are inclusive, so these hold HeaderBytesLen + 1 bytes, of which only the first
  ' HeaderBytesLen are used.
  Dim ByteBuffer As Byte() = New Byte(HeaderBytesLen) {}
  Dim ByteBufferOutput As Byte() = New Byte(HeaderBytesLen) {}
  Dim Ok As Boolean = False

  Try

   If RandomDestFile = True Then
    With My.Computer.FileSystem.GetFileInfo(Source)
     Dim RNFN As String : Dim WasEncryptOk As Boolean
     ' The new name is the source file name run through EncryptString, stripped of the listed
     ' characters including the dot, cut to 32 characters, then given the prefix and the current
     ' millisecond, in the source's folder. If EncryptString fails, Dest stays as passed.
     RNFN = EncryptString(.Name, WasEncryptOk)
     If WasEncryptOk = True Then
      For i As Integer = 0 To BadChars.Count - 1
       RNFN = CStr(RNFN.Replace(CStr(BadChars(i)), ""))
      Next
      If RNFN.Length > 32 Then RNFN = RNFN.Substring(0, 32)
      Dest = .DirectoryName & "\" & RandomDestFilePrefix & RNFN & Now.Millisecond.ToString
      LastRandomFileName = Dest
     End If
    End With
   End If

   Dim DestFileEx As Boolean = False
   ' An existing Dest is deleted when allowed; otherwise the call stops with an error before
   ' anything is copied.
   If My.Computer.FileSystem.FileExists(Dest) = True Then
    If DeleteDestFileIfExistes = True Then
     My.Computer.FileSystem.DeleteFile(Dest)
    Else
     DestFileEx = True
    End If
   End If

   If DestFileEx = True Then ErrorMessage = "FileED : Το αρχείο  προορισμού " & Dest & " υπάρχει και δεν μπορεί ν' αντικατασταθεί." : Return False

   My.Computer.FileSystem.CopyFile(Source, Dest, True)

   ' FileShare.None keeps other handles off the copy while its header is rewritten.
   Dim bStream As System.IO.Stream = System.IO.File.Open(Dest, System.IO.FileMode.Open, System.IO.FileAccess.ReadWrite, System.IO.FileShare.None)
   Dim binReader As New System.IO.BinaryReader(bStream)

   ' A file shorter than the header shrinks the count to its length, so a 10-byte file with the
   ' default 10000 has just those 10 bytes rewritten.
   If binReader.BaseStream.Length < HeaderBytesLen Then
    HeaderBytesLen = CInt(binReader.BaseStream.Length)
   End If

   If HeaderBytesLen > 0 Then

    binReader.BaseStream.Read(ByteBuffer, 0, HeaderBytesLen)

    For ii As Integer = 0 To HeaderBytesLen - 1
     ' Output byte ii comes from input byte HeaderBytesLen - ii - 1, reversing the header order,
     ' with Not applied to each value.
     ByteBufferOutput(ii) = CByte(Not CInt(ByteBuffer(HeaderBytesLen - ii - 1)))
    Next

    ' Rewinds so the new header overwrites the original bytes in place; bytes past HeaderBytesLen
    ' are left as copied.
    binReader.BaseStream.Seek(0, IO.SeekOrigin.Begin)
    binReader.BaseStream.Write(ByteBufferOutput, 0, HeaderBytesLen)

    binReader.Close() : Ok = True
   Else
    binReader.Close()
    ' A zero-length source gives False; the empty copy stays at Dest.
    ErrorMessage = "FileED : Το αρχείο " & Source & " είναι μηδενικού μεγέθους." : Ok = False
   End If

  Catch ex As Exception
   ErrorMessage = "FileED (Source = " & Source & "), (Dest = " & Dest & ") : " & ex.Message : Ok = False
  End Try

  Return Ok

 End Function

#Region "CAESAR ENCRYPT/DECRYPT"

 ''' <summary>
 ''' Same grid and digit coding as EncryptString but with AscW/ChrW, and the result is tagged
 ''' "lswide" so DecryptString routes it to DecryptStringW.
 ''' </summary>
 Public Function EncryptStringW(ByVal inS As String, Optional ByRef WasEncryptOk As Boolean = False) As String

  On Error GoTo ErrHandler
  If IsUsagePasswordOk() = False Then WasEncryptOk = False : Return ""

  Dim i As Integer
  Dim j As Integer
  Dim k As Integer
  Dim k1 As Integer
  Dim tch As String
  Dim l As Integer
  Dim l1 As Integer
  Dim n As Integer
  Dim m As Integer
  Dim RetString As String

  '*******************************************************
  '*
  '* This Function implements a simple encryption
  '* algorithm for encrypting strings before writing
  '* them to a file.
  '*
  '*******************************************************

  Dim TmpArray(1, 1) As String

  RetString = ""
  WasEncryptOk = False

  n = Int(Len(inS) / 6)

  If (Len(inS) Mod 6) > 0 Then
   n = n + 1
  End If

  ReDim TmpArray(n + 1, 7)

  k = 1
  j = 1
  k1 = 6
  l = 1
  ' Writes the text into the grid row by row in alternating direction, row 1 left to right and row
  ' 2 right to left; cells past the end get Chr(0).
  For i = 1 To n
   For l1 = j To k1 Step l
    If k <= Len(inS) Then
     TmpArray(i, l1) = Mid$(inS, k, 1)
     k = k + 1
    Else
     TmpArray(i, l1) = Chr(0)
    End If
   Next l1
   m = j
   j = k1
   k1 = m
   l = l * -1
  Next i

  RetString = ""
  k = 1
  j = n
  k1 = 1
  l = -1

  ' Reads the grid column by column, column 1 bottom to top, column 2 top to bottom and so on,
  ' adding 1 to each code so Chr(0) padding becomes code 1.
  For i = 1 To 6
   For l1 = j To k1 Step l
    RetString = RetString & ChrW(AscW(TmpArray(l1, i)) + 1)
   Next l1
   m = j
   j = k1
   k1 = m
   l = l * -1
  Next i

  i = 1

  ' Replaces each character with its code as three decimal digits, then steps 3 past the inserted
  ' digits.
  Do While i <= Len(RetString)
   l1 = AscW(Mid$(RetString, i, 1))
   tch = Microsoft.VisualBasic.Left(RetString, i - 1)
   tch = tch & Int(l1 / 100)
   tch = tch & Int((l1 Mod 100) / 10)
   tch = tch & Int((l1 Mod 100) Mod 10)
   tch = tch & Microsoft.VisualBasic.Right(RetString, Len(RetString) - i)
   RetString = tch
   i = i + 3
  Loop

  i = 1

  ' Checks every two-digit window; a value from 58 to 99 is folded into the one character with
  ' that code, shortening the text. Digits are codes 48 to 57, so the decoder can tell folded
  ' characters from digits.
  Do While i < Len(RetString)
   l1 = Int(Val(Mid$(RetString, i, 2)))
   If l1 > 57 Then
    tch = Left(RetString, i - 1)
    tch = tch & ChrW(l1)
    tch = tch & Right(RetString, Len(RetString) - (i + 1))
    RetString = tch
   End If
   i = i + 1
  Loop

  WasEncryptOk = True : Return "lswide" & RetString
' Reached through On Error GoTo on any runtime error; the Return above keeps a successful run from
' falling into it.
ErrHandler:
  WasEncryptOk = False : ErrorMessage = "EncryptStringW : " & Err.Description : Return ""
 End Function

 ''' <summary>
 ''' Undoes EncryptStringW: checks and strips the "lswide" tag, then reverses the folding, the
 ''' three-digit coding and the grid transposition.
 ''' </summary>
 Public Function DecryptStringW(ByVal inS As String, Optional ByRef WasDecryptOk As Boolean = False) As String

  On Error GoTo ErrHandler
  If IsUsagePasswordOk() = False Then Return False

  Dim i As Integer
  Dim j As Integer
  Dim k As Integer
  Dim k1 As Integer
  Dim tch As String
  Dim l As Integer
  Dim l1 As Integer
  Dim n As Integer
  Dim m As Integer
  Dim doblNeg As Boolean

  '*******************************************************
  '*
  '* This Function implements a simple encryption
  '* algorithm for encrypting strings before writing
  '* them to a file.
  '*
  '*******************************************************

  Dim TmpArray(1, 1) As String

  ' Empty input decodes to empty with success; input of up to six characters, or without the tag,
  ' fails.
  If inS = "" Then
   WasDecryptOk = True : Return ""
  ElseIf Len(inS) <= 6 Then
   WasDecryptOk = False : Return ""
  ElseIf Len(inS) > 6 Then
   If inS.Substring(0, 6) <> "lswide" Then
    WasDecryptOk = False : Return ""
   End If
  End If

  inS = inS.Substring(6, inS.Length - 6)

  WasDecryptOk = False
  doblNeg = False

  i = 1

  ' Any character above '9' is a folded pair, so it is expanded back to its two digits and the
  ' index moves past both.
  Do While i <= Len(inS)
   l1 = AscW(Mid$(inS, i, 1))
   If l1 > 57 Then
    tch = Left(inS, i - 1)
    tch = tch & Int(l1 / 10)
    tch = tch & (l1 Mod 10)
    tch = tch & Right(inS, Len(inS) - i)
    inS = tch
    i = i + 1
   End If
   i = i + 1
  Loop

  tch = ""
  For i = 1 To Len(inS) Step 3
   ' The encoder adds 1 to every code, so a group reading 0 is dropped and leaves WasDecryptOk
   ' False at the end.
   If ChrW(Int(Val(Mid$(inS, i, 3)))) <> Chr(0) Then
    tch = tch & ChrW(Int(Val(Mid$(inS, i, 3))))
   Else
    doblNeg = True
   End If
  Next

  inS = tch

  n = Int(Len(inS) / 6)

  If (Len(inS) Mod 6) > 0 Then
   n = n + 1
  End If

  ReDim TmpArray(n + 1, 7)

  k = 1
  j = n
  k1 = 1
  l = -1
  ' Refills the grid in the encoder's column order, subtracting 1 from each code to restore the
  ' characters and the Chr(0) padding.
  For l1 = 1 To 6
   For i = j To k1 Step l
    If k <= Len(inS) Then
     tch = Mid$(inS, k, 1)
     tch = AscW(tch)
     tch = Chr(0)
     TmpArray(i, l1) = "a"
     TmpArray(i, l1) = ChrW(AscW(Mid$(inS, k, 1)) - 1)
     k = k + 1
    End If
   Next i
   m = j
   j = k1
   k1 = m
   l = l * -1
  Next l1

  DecryptStringW = ""
  j = 6
  k1 = 1
  l = 1
  ' Reads rows in the alternating direction the encoder wrote them, skipping Chr(0) padding cells.
  For l1 = 1 To n
   For i = k1 To j Step l
    If TmpArray(l1, i) <> "" Then
     If AscW(TmpArray(l1, i)) > 0 Then DecryptStringW = DecryptStringW & TmpArray(l1, i)
    End If
   Next i
   m = j
   j = k1
   k1 = m
   l = l * -1
  Next l1

  If doblNeg = False Then
   WasDecryptOk = True
  End If
  Return DecryptStringW
ErrHandler:
  WasDecryptOk = False : ErrorMessage = "DecryptStringW : " & Err.Description : Return ""
 End Function

 ''' <summary>
 ''' Narrow-character version with Asc/Chr and no tag. Example: "A" fills row 1 as A and five
 ''' Chr(0); reading columns and adding 1 gives B and five code-1 characters, coded as
 ''' 066001001001001001, and the window "66" folds to B, giving 0B001001001001001.
 ''' </summary>
 Public Function EncryptString(ByVal inS As String, Optional ByRef WasEncryptOk As Boolean = False) As String

  On Error GoTo ErrHandler

  If IsUsagePasswordOk() = False Then WasEncryptOk = False : Return ""
  Dim i As Integer
  Dim j As Integer
  Dim k As Integer
  Dim k1 As Integer
  Dim tch As String
  Dim l As Integer
  Dim l1 As Integer
  Dim n As Integer
  Dim m As Integer
  Dim RetString As String

  '*******************************************************
  '*
  '* This Function implements a simple encryption
  '* algorithm for encrypting strings before writing
  '* them to a file.
  '*
  '*******************************************************

  Dim TmpArray(1, 1) As String

  RetString = ""
  WasEncryptOk = False

  ' Rows needed for six columns, rounded up: 7 characters give n = 2.
  n = Int(Len(inS) / 6)

  If (Len(inS) Mod 6) > 0 Then
   n = n + 1
  End If

  ReDim TmpArray(n + 1, 7)

  k = 1
  j = 1
  k1 = 6
  l = 1
  For i = 1 To n
   For l1 = j To k1 Step l
    If k <= Len(inS) Then
     TmpArray(i, l1) = Mid$(inS, k, 1)
     k = k + 1
    Else
     TmpArray(i, l1) = Chr(0)
    End If
   Next l1
   m = j
   j = k1
   k1 = m
   l = l * -1
  Next i

  RetString = ""
  k = 1
  j = n
  k1 = 1
  l = -1

  For i = 1 To 6
   For l1 = j To k1 Step l
    RetString = RetString & Chr(Asc(TmpArray(l1, i)) + 1)
   Next l1
   m = j
   j = k1
   k1 = m
   l = l * -1
  Next i

  i = 1

  Do While i <= Len(RetString)
   l1 = Asc(Mid$(RetString, i, 1))
   tch = Microsoft.VisualBasic.Left(RetString, i - 1)
   tch = tch & Int(l1 / 100)
   tch = tch & Int((l1 Mod 100) / 10)
   tch = tch & Int((l1 Mod 100) Mod 10)
   tch = tch & Microsoft.VisualBasic.Right(RetString, Len(RetString) - i)
   RetString = tch
   i = i + 3
  Loop

  i = 1

  Do While i < Len(RetString)
   l1 = Int(Val(Mid$(RetString, i, 2)))
   If l1 > 57 Then
    tch = Left(RetString, i - 1)
    tch = tch & Chr(l1)
    tch = tch & Right(RetString, Len(RetString) - (i + 1))
    RetString = tch
   End If
   i = i + 1
  Loop

  WasEncryptOk = True : Return RetString
ErrHandler:
  WasEncryptOk = False : ErrorMessage = "EncryptString : " & Err.Description : Return ""

 End Function

 ''' <summary>
 ''' Decodes EncryptString output, but for input longer than six characters that starts with
 ''' "lswide" returns DecryptStringW's result instead. WasDecryptOk ends True only if no three-digit
 ''' group read 0.
 ''' </summary>
 Public Function DecryptString(ByVal inS As String, Optional ByRef WasDecryptOk As Boolean = False) As String

  On Error GoTo ErrHandler
  If IsUsagePasswordOk() = False Then Return False

  Dim i As Integer
  Dim j As Integer
  Dim k As Integer
  Dim k1 As Integer
  Dim tch As String
  Dim l As Integer
  Dim l1 As Integer
  Dim n As Integer
  Dim m As Integer
  Dim RetString As String
  Dim doblNeg As Boolean
  Dim tStep As String = ""


  '*******************************************************
  '*
  '* This Function implements a simple encryption
  '* algorithm for encrypting strings before writing
  '* them to a file.
  '*
  '*******************************************************
  Dim TmpArray(1, 1) As String
  Dim prevS As String = inS

  ' tStep records progress so the error message shows which stage failed.
  tStep = "1"

  If inS.Length > 6 Then
   If inS.Substring(0, 6) = "lswide" Then
    tStep = "2"
    Return DecryptStringW(inS, WasDecryptOk)
   End If

  End If

  tStep = "3"

  If inS = "" Then
   WasDecryptOk = True : Return ""
  End If

  WasDecryptOk = False
  doblNeg = False

  i = 1

  ' Expands folded characters: 0B001001001001001 from the EncryptString example becomes
  ' 066001001001001001 again.
  Do While i <= Len(inS)
   l1 = Asc(Mid$(inS, i, 1))
   If l1 > 57 Then
    tch = Left(inS, i - 1)
    tch = tch & Int(l1 / 10)
    tch = tch & Int(l1 Mod 10)
    tch = tch & Right(inS, Len(inS) - i)
    inS = tch
    i = i + 1
   End If
   i = i + 1
  Loop

  tStep = "4"

  tch = ""
  ' Turns each three-digit group back into a character; 066 gives B and each 001 gives code 1.
  For i = 1 To Len(inS) Step 3
   If Chr(Int(Val(Mid$(inS, i, 3)))) <> Chr(0) Then
    tch = tch & Chr(Int(Val(Mid$(inS, i, 3))))
   Else
    doblNeg = True
   End If
  Next

  inS = tch

  tStep = "5"

  n = Int(Len(inS) / 6)
  If (Len(inS) Mod 6) > 0 Then
   n = n + 1
  End If
  tStep = "6"
  ReDim TmpArray(n + 1, 7)

  tStep = "7"

  k = 1
  j = n
  k1 = 1
  l = -1
  ' Same column order as the encoder's read, so each character returns to its cell, and code 1
  ' becomes Chr(0).
  For l1 = 1 To 6
   For i = j To k1 Step l
    tStep = "8"
    If k <= Len(inS) Then
     tch = Mid$(inS, k, 1)
     tch = Asc(tch)
     tch = Chr(0)
     TmpArray(i, l1) = "a"
     TmpArray(i, l1) = Chr(Asc(Mid$(inS, k, 1)) - 1)
     tStep = "10"
     k = k + 1
    End If
   Next i
   m = j
   j = k1
   k1 = m
   l = l * -1
  Next l1

  tStep = "11"

  RetString = ""
  j = 6
  k1 = 1
  l = 1
  ' Reading rows as they were written and dropping Chr(0) cells restores "A" in the example.
  For l1 = 1 To n
   For i = k1 To j Step l
    If TmpArray(l1, i) <> "" Then
     If Asc(TmpArray(l1, i)) > 0 Then RetString = RetString & TmpArray(l1, i)
    End If
   Next i
   m = j
   j = k1
   k1 = m
   l = l * -1
  Next l1

  tStep = "12"

  If doblNeg = False Then
   WasDecryptOk = True
  End If
  Return RetString
ErrHandler:
  ' Any runtime error lands here with the stage number in the message.
  WasDecryptOk = False : ErrorMessage = "DecryptString (" & tStep & ") : " & Err.Description : Return ""

 End Function

#End Region

End Class
