' Stand-in for the TWAIN scanner control TwainControlX (an OCX): one scanner source with no
' feeder. Each Acquire scans the sheets laid on it, $SCANNER_SHEETS of them (default 1), as blank
' white letter-size pages (850 x 1100 pixels); SaveToFile writes the first page as an image file
' (or a PDF, by extension), SaveMultiPagePDF and SaveMultiPageTIF write every page into one file.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports BitMiracle.LibTiff.Classic

Namespace TwainControlX

    ''' <summary>
    ''' Keeps every page in one list of bitmaps that Acquire fills and the save methods read.
    ''' Acquire throws until CurrentDevice is set to 0, the only index with a device name. Acquire
    ''' empties the list first unless KeepImages is set, so pages from earlier calls stay only then.
    ''' InitiateAction and ClearPDF both empty the list, and SaveToFile before any Acquire fails on
    ''' the missing first page. The TIFF writer stores one byte per pixel as gray: the first byte of
    ''' each 24-bit pixel.
    ''' </summary>
    Public Class Twain
        Private Const STR_DEVICE_NAME As String = "Stand-in Flatbed Scanner"
        Private lstPages As New List(Of Bitmap)

        Public Property AppName As String
        Public Property UseInterface As Boolean
        Public Property MultiImage As Boolean
        Public Property KeepImages As Boolean
        Public Property UseADF As Boolean
        Public Property CurrentDevice As Integer = -1
        Public ReadOnly Property Busy As Boolean

        Public Sub InitiateAction()
            lstPages.Clear()
        End Sub

        Public ReadOnly Property HasADF As Boolean
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property DeviceCount As Integer
            Get
                Return 1
            End Get
        End Property

        Public ReadOnly Property DeviceName(ByVal index As Integer) As String
            Get
                Return If(index = 0, STR_DEVICE_NAME, "")
            End Get
        End Property

        Public ReadOnly Property Connected As Boolean
            Get
                Return CurrentDevice = 0
            End Get
        End Property

        Public ReadOnly Property ImageCount As Integer
            Get
                Return lstPages.Count
            End Get
        End Property

        Public ReadOnly Property PageCount As Integer
            Get
                Return lstPages.Count
            End Get
        End Property

        Public Sub Acquire()
            If Not Connected Then Throw New InvalidOperationException("No scanner source is selected.")
            Dim intSheets As Integer
            If Not Integer.TryParse(Environment.GetEnvironmentVariable("SCANNER_SHEETS"), intSheets) Then intSheets = 1
            If Not KeepImages Then lstPages.Clear()
            For i As Integer = 1 To intSheets
                Dim objPage As New Bitmap(850, 1100, PixelFormat.Format24bppRgb)
                Using g As Graphics = Graphics.FromImage(objPage)
                    g.Clear(Color.White)
                End Using
                lstPages.Add(objPage)
            Next
        End Sub

        Public Sub SaveToFile(ByVal strFileName As String)
            Dim strExt As String = IO.Path.GetExtension(strFileName).ToLower()
            If strExt = ".pdf" Then
                SavePDF(strFileName, lstPages.GetRange(0, 1))
            ElseIf strExt = ".tif" Or strExt = ".tiff" Then
                SaveTIF(strFileName, lstPages.GetRange(0, 1))
            Else
                ' Through a FileStream: libgdiplus opens file names itself, past MONO_IOMAP.
                Using objFile As New IO.FileStream(strFileName, IO.FileMode.Create)
                    lstPages(0).Save(objFile, If(strExt = ".png", ImageFormat.Png, If(strExt = ".bmp", ImageFormat.Bmp, ImageFormat.Jpeg)))
                End Using
            End If
        End Sub

        Public Sub SaveMultiPagePDF(ByVal strFileName As String)
            SavePDF(strFileName, lstPages)
        End Sub

        Public Sub SaveMultiPageTIF(ByVal strFileName As String)
            SaveTIF(strFileName, lstPages)
        End Sub

        Public Sub ClearPDF()
            lstPages.Clear()
        End Sub

        Private Shared Sub SavePDF(ByVal strFileName As String, ByVal lstImages As List(Of Bitmap))
            Dim objDoc As New PdfSharp.Pdf.PdfDocument()
            For Each objImage As Bitmap In lstImages
                Dim objStream As New IO.MemoryStream()
                objImage.Save(objStream, ImageFormat.Png)
                objStream.Position = 0
                Dim objPdfPage As PdfSharp.Pdf.PdfPage = objDoc.AddPage()
                Using gfx As PdfSharp.Drawing.XGraphics = PdfSharp.Drawing.XGraphics.FromPdfPage(objPdfPage)
                    gfx.DrawImage(PdfSharp.Drawing.XImage.FromStream(objStream), 0, 0, objPdfPage.Width.Point, objPdfPage.Height.Point)
                End Using
            Next
            objDoc.Save(strFileName)
        End Sub

        Private Shared Sub SaveTIF(ByVal strFileName As String, ByVal lstImages As List(Of Bitmap))
            Using objTiff As Tiff = Tiff.Open(strFileName, "w")
                For n As Integer = 0 To lstImages.Count - 1
                    Dim objImage As Bitmap = lstImages(n)
                    objTiff.SetField(TiffTag.IMAGEWIDTH, objImage.Width)
                    objTiff.SetField(TiffTag.IMAGELENGTH, objImage.Height)
                    objTiff.SetField(TiffTag.BITSPERSAMPLE, 8)
                    objTiff.SetField(TiffTag.SAMPLESPERPIXEL, 1)
                    objTiff.SetField(TiffTag.PHOTOMETRIC, Photometric.MINISBLACK)
                    objTiff.SetField(TiffTag.COMPRESSION, Compression.LZW)
                    objTiff.SetField(TiffTag.SUBFILETYPE, FileType.PAGE)
                    objTiff.SetField(TiffTag.PAGENUMBER, n, lstImages.Count)
                    Dim objData As BitmapData = objImage.LockBits(New Rectangle(0, 0, objImage.Width, objImage.Height), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb)
                    Dim bytRow(objData.Stride - 1) As Byte
                    Dim bytGray(objImage.Width - 1) As Byte
                    For y As Integer = 0 To objImage.Height - 1
                        Runtime.InteropServices.Marshal.Copy(objData.Scan0 + y * objData.Stride, bytRow, 0, objData.Stride)
                        For x As Integer = 0 To objImage.Width - 1
                            bytGray(x) = bytRow(x * 3)
                        Next
                        objTiff.WriteScanline(bytGray, y)
                    Next
                    objImage.UnlockBits(objData)
                    objTiff.WriteDirectory()
                Next
            End Using
        End Sub
    End Class

End Namespace
