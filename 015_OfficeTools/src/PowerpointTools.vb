' Helpers that query a PowerPoint application and its slides through late-bound COM objects:
' getting a chart from a shape, reading text, checking a ribbon toggle and print preview, and
' scanning a slide's shapes by type, text or part of a name. The scanning functions walk Shapes
' from 1 to Count, because the COM collection is 1-based. They never stop early, so when several
' shapes match, the last one wins. The text and ribbon checks report errors in a message box and
' fall back to an empty string or False.
Option Explicit On

Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports accTools

Public Class PowerpointTools

''' <summary>
''' Returns Nothing when the shape has no chart, so callers must check the result before using it.
''' </summary>
Public Function GetChartFromShape(pApp, Shape)
    Dim ch
    ch = Nothing
    If Shape.HasChart Then
      ch = Shape.chart
    End If
    GetChartFromShape = ch
End Function

Function GetTextFromTextRange2(tr2) As String
    GetTextFromTextRange2 = ""
    
    Try
        GetTextFromTextRange2 = tr2.Text
    Catch lException As Exception
        MsgBox("GetTextFromTextRange2 : " & lException.Message, MsgBoxStyle.Exclamation)
    End Try
    
End Function

Function IsSlideBackgroundHideGraphicsSet(pApp) As Boolean
    IsSlideBackgroundHideGraphicsSet = False
    Try
        ' Any COM failure here shows the message and leaves the result False.
        If pApp.CommandBars.GetPressedMso("SlideBackgroundHideGraphics") Then
            IsSlideBackgroundHideGraphicsSet = True
        End If
    Catch lException As Exception
        MsgBox("IsSlideBackgroundHideGraphicsSet : " & lException.Message)
    End Try
End Function

Function IsInPowerpoint2010PrintPreview(pApp) As Boolean
    Try
        ' The close call only succeeds in print preview, so an exception is read as "not in
        ' preview"; when preview is open, this check also closes it.
        pApp.ActiveDocument.ClosePrintPreview
        IsInPowerpoint2010PrintPreview = True
    Catch
        IsInPowerpoint2010PrintPreview = False
    End Try
End Function

Function ShapesofType(slide As Object, shapetype As Integer, Optional autoshapetype As Integer = -1) As Integer
    
    Dim Count As Integer
    Dim index As Integer
    
    Count = 0
    For index = 1 To slide.Shapes.Count
        If slide.Shapes(index).Type = shapetype Then
            
            ' The AutoShapeType filter applies only when shapetype is 1 and a subtype is given;
            ' for example, shapetype 1 with autoshapetype 5 counts only subtype-5 shapes.
            If shapetype = 1 And autoshapetype <> -1 Then
                If slide.Shapes(index).AutoShapeType = autoshapetype Then
                    Count = Count + 1
                End If
            Else
                Count = Count + 1
            End If
            
        End If
    Next
    
    ShapesofType = Count
    
End Function

Function FindTextBoxWithText(slide As Object, text As String) As Integer
    
    Dim ReturnIndex As Integer
    Dim index As Integer
    
    ReturnIndex = -1
    For index = 1 To slide.Shapes.Count
        ' Only type 17 shapes are compared, with an exact text match; -1 means none matched.
        If slide.Shapes(index).Type = 17 Then
            If slide.Shapes(index).TextFrame.TextRange.text = text Then
                ReturnIndex = index
            End If
        End If
    Next
    
    FindTextBoxWithText = ReturnIndex
    
End Function

Function ReturnShapeNameofType(slide As Object, shapetype As Integer, Optional autoshapetype As Integer = -1) As String
    
    Dim ReturnName As String
    Dim index As Integer
    Dim RetValFound As Boolean
    
    ReturnName = ""
    RetValFound = False
    For index = 1 To slide.Shapes.Count
        If slide.Shapes(index).Type = shapetype Then
            ' Uses the same subtype filter as ShapesofType; an empty string means no shape
            ' matched.
            If shapetype = 1 And autoshapetype <> -1 Then
                If slide.Shapes(index).AutoShapeType = autoshapetype Then
                    ReturnName = slide.Shapes(index).Name
                    RetValFound = True
                End If
            Else
                ReturnName = slide.Shapes(index).Name
                RetValFound = True
            End If
        End If
    Next
    
    If Not RetValFound Then
        ReturnName = ""
    End If
    
    ReturnShapeNameofType = ReturnName
    
End Function

Function GetShapeFullName(pApp As Object, SlideNumber As Integer, NamePart As String) As String
    
    GetShapeFullName = ""
    
    Dim Shp As Integer
    Dim RetFound As Boolean
    Dim CurrentSlide
    
    ' SlideNumber is a 1-based index into the active presentation's slides.
    CurrentSlide = pApp.ActivePresentation.Slides(SlideNumber)
    
    RetFound = False
    For Shp = 1 To CurrentSlide.Shapes.Count
        ' vbTextCompare makes this a case-insensitive substring test, so "title" matches "Title
        ' 1".
        If InStr(1, CurrentSlide.Shapes(Shp).Name, NamePart, vbTextCompare) > 0 Then
            GetShapeFullName = CurrentSlide.Shapes(Shp).Name
            RetFound = True
        End If
    Next
    
    If Not RetFound Then
        GetShapeFullName = ""
    End If
    
End Function

End Class
