Partial Public Class Encrypt

 ''' <summary>
 ''' The usage password that Encrypt checks, for classes that pass it on to the sTools and cTools
 ''' objects they create and compare their own callers' password with it (SMTools.StudentManager).
 ''' </summary>
 Public Shared Function GetMyEncrDecrPass() As String
  Return "00105105400100104<5<:04Z4<51049"
 End Function

End Class
