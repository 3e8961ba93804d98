' Stand-in for the TWAIN scanner control TwainControlX (an OCX): a plain scanner device with the
' members the add-in calls.
Namespace TwainControlX

    Public Class Twain
        Public Property AppName As String
        Public Property UseInterface As Boolean
        Public Property MultiImage As Boolean
        Public Property KeepImages As Boolean
        Public Property UseADF As Boolean
        Public Property CurrentDevice As Integer

        Public Sub InitiateAction()
        End Sub

        Public ReadOnly Property HasADF As Boolean
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property DeviceCount As Integer
            Get
                Return 0
            End Get
        End Property

        Public ReadOnly Property DeviceName(ByVal index As Integer) As String
            Get
                Return ""
            End Get
        End Property

        Public ReadOnly Property Connected As Boolean
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property Busy As Boolean
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property ImageCount As Integer
            Get
                Return 0
            End Get
        End Property

        Public ReadOnly Property PageCount As Integer
            Get
                Return 0
            End Get
        End Property

        Public Sub Acquire()
        End Sub

        Public Sub SaveToFile(ByVal strFileName As String)
        End Sub

        Public Sub SaveMultiPagePDF(ByVal strFileName As String)
        End Sub

        Public Sub SaveMultiPageTIF(ByVal strFileName As String)
        End Sub

        Public Sub ClearPDF()
        End Sub
    End Class

End Namespace
