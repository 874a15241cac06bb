' Handles two events on the control panel form: uploading a product image and switching the
' selected center. The upload handler reads the clicked control's tag, finds the named preview
' control inside DynamicProductsPanel and passes everything to UploadImageGeneral. The online
' folder comes from the first row of tblGPApp_CustomGUI. Changing the center stores the new code
' in curCenterCode and reloads the form's values.
Imports frmTools
Imports CDataTable = System.Data.DataTable
Imports galtaNix
Imports dbOnlineControls
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Linq
Imports System.Data
Imports Word = Microsoft.Office.Interop.Word
Imports Microsoft.Office.Interop
Imports ADODB
Imports GMAppObjs
Imports System.Drawing.Printing
Imports OrdTools
Imports MySql.Data.MySqlClient
Imports GlobalManager.cTools
Imports Microsoft.Office.Interop.Excel

Partial Public Class CenterControlPanelForm
    Inherits frmTools.BaseResizerForm


    Private Sub UploadProductImage(sender As Object, e As EventArgs)
        Dim asRel As String
        Dim imgPictureBox As Control

        Try

            ' The tag must look like "relation|controlKey", so "main|picMain" gives asRel "main"
            ' and preview key "picMain". Any other number of parts shows a warning instead.
            Dim arr() As String = sender.tag.ToString.Split("|")

            If arr.Count = 2 Then
                asRel = arr(0)

                If DynamicProductsPanel.Controls.IndexOfKey(arr(1)) >= 0 Then
                    imgPictureBox = DynamicProductsPanel.Controls(arr(1))
                    ' Only .png files are offered, and the size argument is built as the string
                    ' "0~1048576" from 1024 * 1024.
                    UploadImageGeneral(".png", "Εικόνες png|*.png", "300", "250", "0~" & 1024 * 1024,
                    imgPictureBox, tblGPApp_CustomGUI.Rows(0)("customGUIDSOnlineFolder"), asRel, DynamicProductsPanel)

                Else
                    MsgBox("UploadProductImage : Δεν υπάρχει το control για την προεπισκόπηση της εικόνας " & arr(1))
                End If
            Else
                MsgBox("UploadProductImage : Λάθος μορφή του tag περιέχει την τιμή " & sender.tag, MsgBoxStyle.Exclamation)
            End If


        Catch ex As Exception
            MsgBox("UploadProductImage : " & ex.Message, MsgBoxStyle.Exclamation)

        End Try
    End Sub


    Private Sub CentersSelect_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CentersSelect.SelectedIndexChanged
        ' While the form is loading, selection changes are ignored, so filling the selector does
        ' not trigger a reload.
        If FormIsLoading = False Then
            curCenterCode = CInt(CentersSelect.SelectedValue)
            LoadControlsValues()
        End If

    End Sub

End Class
