Option Strict Off
Option Explicit On

Imports System.Drawing.Printing

' Prints a text page by page in the given font on the default printer.
Friend Class PCPrint
    Inherits PrintDocument

    Public PrinterFont As Font
    Public TextToPrint As String
    Private nMOdPrintPos As Integer

    Protected Overrides Sub OnBeginPrint(ByVal e As PrintEventArgs)
        MyBase.OnBeginPrint(e)
        If PrinterFont Is Nothing Then PrinterFont = New Font("Arial", 10.0!)
        nMOdPrintPos = 0
    End Sub

    Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
        MyBase.OnPrintPage(e)
        Dim nChars, nLines As Integer
        Dim svRest As String = Mid(Replace(TextToPrint, vbCr & vbLf, vbLf), nMOdPrintPos + 1)
        Dim fmt As New StringFormat(StringFormatFlags.LineLimit)
        ' In points (the margins come in 1/100 inch): Mono draws display units as points
        e.Graphics.PageUnit = GraphicsUnit.Point
        Dim rMargin As New RectangleF(e.MarginBounds.X * 0.72!, e.MarginBounds.Y * 0.72!, e.MarginBounds.Width * 0.72!, e.MarginBounds.Height * 0.72!)
        e.Graphics.MeasureString(svRest, PrinterFont, rMargin.Size, fmt, nChars, nLines)
        e.Graphics.DrawString(Left(svRest, nChars), PrinterFont, Brushes.Black, rMargin, fmt)
        nMOdPrintPos += nChars
        e.HasMorePages = nChars > 0 AndAlso nMOdPrintPos < Len(Replace(TextToPrint, vbCr & vbLf, vbLf))
    End Sub

End Class
