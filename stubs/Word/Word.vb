' Stand-in for Microsoft Word's automation objects: CreateObject("Word.Application") finds the
' class WordApplication by its ProgId. Word itself can't be had here, so a document is "opened"
' by name and PrintOut hands the file to the system's print spooler (CUPS: `lp`), which prints its
' text on the default printer.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Word

    Public Interface Application
        ReadOnly Property Documents As Documents
        ReadOnly Property ActiveDocument As Document
        Sub Quit()
    End Interface

    Public Interface Documents
        ReadOnly Property Count As Integer
        Function Open(ByVal FileName As Object) As Document
    End Interface

    Public Interface Document
        Sub PrintOut(Optional ByVal Background As Object = Nothing, Optional ByVal Copies As Object = Nothing)
        Sub Close()
    End Interface

    <ProgId("Word.Application")>
    Public Class WordApplication
        Implements Application, Documents

        Private lstDocuments As New List(Of WordDocument)

        Public ReadOnly Property Documents As Documents Implements Application.Documents
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property ActiveDocument As Document Implements Application.ActiveDocument
            Get
                If lstDocuments.Count = 0 Then Throw New COMException("This command is not available because no document is open.")
                Return lstDocuments(lstDocuments.Count - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer Implements Documents.Count
            Get
                Return lstDocuments.Count
            End Get
        End Property

        Public Function Open(ByVal FileName As Object) As Document Implements Documents.Open
            If Not IO.File.Exists(CStr(FileName)) Then Throw New COMException("This file could not be found: " & CStr(FileName))
            Dim objDocument As New WordDocument(CStr(FileName), lstDocuments)
            lstDocuments.Add(objDocument)
            Return objDocument
        End Function

        Public Sub Quit() Implements Application.Quit
            lstDocuments.Clear()
        End Sub
    End Class

    Public Class WordDocument
        Implements Document

        Private strFileName As String
        Private lstOpenDocuments As List(Of WordDocument)

        Friend Sub New(ByVal strFile As String, ByVal lstOpen As List(Of WordDocument))
            strFileName = strFile
            lstOpenDocuments = lstOpen
        End Sub

        Public Sub PrintOut(Optional ByVal Background As Object = Nothing, Optional ByVal Copies As Object = Nothing) Implements Document.PrintOut
            ' lp is given the path as this system names it, and the document's text (CUPS has no Word filter).
            Dim objLp As Process = Process.Start(New ProcessStartInfo("lp", "-o document-format=text/plain -n " & If(Copies, 1).ToString() & " """ & strFileName.Replace("\", "/") & """") With {.UseShellExecute = False})
            ' Background:=False waits until the spooler has the job.
            If Not CBool(If(Background, False)) Then objLp.WaitForExit()
            If objLp.HasExited AndAlso objLp.ExitCode <> 0 Then Throw New COMException("The document could not be printed.")
        End Sub

        Public Sub Close() Implements Document.Close
            lstOpenDocuments.Remove(Me)
        End Sub
    End Class

End Namespace
