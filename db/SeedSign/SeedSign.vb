' Signs the product codes that db/seed.sql seeds, as the Global Manager signs a code that it creates
' (sTools.Security.SignGlobalProductCodeRecord): their dates are relative to the day of the load, so
' db/load.sh runs this after the seed.  SeedSign.exe host user password codeID…
Module SeedSign
    Function Main(args As String()) As Integer
        Dim Enc As New sTools.Encrypt(sTools.Encrypt.GetMyEncrDecrPass())
        Dim Codes As New sTools.Security
        Codes.SetTables("tblProductCodesGlobal", "tblProductCodesStatistics", "tblAvailableProducts", "tblPCsRecorded", "tblProductsGeneralSetupParams", "tblConcurrentProductCodes",
                        "SeedSign", Enc.EncryptString(args(0)), Enc.EncryptString(args(1)), Enc.EncryptString(args(2)), sTools.Encrypt.GetMyEncrDecrPass())
        For Each ID In args.Skip(3)
            If Not Codes.SignGlobalProductCodeRecord(CLng(ID)) Then
                Console.Error.WriteLine("SeedSign: code " & ID & " : " & Codes.ErrorMessage)
                Return 1
            End If
        Next
        Return 0
    End Function
End Module
