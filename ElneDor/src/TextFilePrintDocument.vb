Imports System.IO
Imports System.Drawing.Printing

''' <summary>
''' Prints a text file, read line by line from the reader it is given, in a fixed-width font, as
''' many lines a page as the margins hold.
''' </summary>
Friend Class TextFilePrintDocument
    Inherits PrintDocument

    Private objReader As StreamReader
    Private objPrintFont As New Font("Courier New", 10)

    Public Sub New(ByVal objStreamToPrint As StreamReader)
        MyBase.New()
        objReader = objStreamToPrint
    End Sub

    Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
        MyBase.OnPrintPage(e)

        Dim sngLineHeight As Single = objPrintFont.GetHeight(e.Graphics)
        Dim intLinesPerPage As Integer = CInt(Math.Floor(e.MarginBounds.Height / sngLineHeight))
        Dim intCount As Integer = 0
        Dim strLine As String = objReader.ReadLine()

        While intCount < intLinesPerPage And strLine IsNot Nothing
            e.Graphics.DrawString(strLine, objPrintFont, Brushes.Black, e.MarginBounds.Left, _
                                  e.MarginBounds.Top + intCount * sngLineHeight, New StringFormat())
            intCount += 1
            If intCount < intLinesPerPage Then strLine = objReader.ReadLine()
        End While

        ' A line read but not printed would be lost, so the page ends before reading one it
        ' cannot hold; more pages follow while the reader has text.
        e.HasMorePages = objReader.Peek() <> -1
    End Sub

End Class
