''' <summary>
''' Tag object of a TurboFolder viewer tree node: the folder's full path, its node type, whether
''' files may sit loose in it, and up to four display fields for the record list.
''' </summary>
Friend Class TFViewTreeNodeTag
    Inherits NodeTag

    Private strFullPath As String = ""
    Private bolFileFolder As Boolean = False
    Private enmNodeType As RecordNodeType = RecordNodeType._None_
    Private strField1 As String = ""
    Private strField2 As String = ""
    Private strField3 As String = ""
    Private strField4 As String = ""

    Public Sub New(ByVal FullPath As String, ByVal FileFolder As Boolean, ByVal NodeType As RecordNodeType)
        strFullPath = FullPath
        bolFileFolder = FileFolder
        enmNodeType = NodeType
    End Sub

    Public ReadOnly Property FullPath() As String
        Get
            Return strFullPath
        End Get
    End Property

    Public ReadOnly Property NodeType() As RecordNodeType
        Get
            Return enmNodeType
        End Get
    End Property

    Public Property Field1() As String
        Get
            Return strField1
        End Get
        Set(ByVal Value As String)
            strField1 = Value
        End Set
    End Property

    Public Property Field2() As String
        Get
            Return strField2
        End Get
        Set(ByVal Value As String)
            strField2 = Value
        End Set
    End Property

    Public Property Field3() As String
        Get
            Return strField3
        End Get
        Set(ByVal Value As String)
            strField3 = Value
        End Set
    End Property

    Public Property Field4() As String
        Get
            Return strField4
        End Get
        Set(ByVal Value As String)
            strField4 = Value
        End Set
    End Property

End Class
