' Stand-in for Microsoft Word's automation objects ("Word.Application"), with the members the
' add-in's printing calls.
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

End Namespace
