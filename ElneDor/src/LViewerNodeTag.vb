' Carries the data tied to one tree node: a full path, a list or transaction ID, a record node
' type, and the TreeNode itself. Each is exposed through a plain read/write property with no
' checks. Unset fields start as empty strings, _None_ and Nothing.
Imports System.Windows.Forms

Friend Class LViewerNodeTag
    Inherits NodeTag

    Private strFullPath As String = ""
    Private strListTxnID As String = ""
    Private enmNodeType As RecordNodeType = RecordNodeType._None_

    Private objTreeNode As TreeNode = Nothing    ' This is where they are linked

    Public Sub New()
        ' empty constructor
    End Sub

    ''' <summary>
    ''' Fills all four fields at once, so the tag and its TreeNode are linked from the start; the
    ''' parameterless constructor leaves the defaults in place.
    ''' </summary>
    Public Sub New(ByVal FullPath As String, ByVal ListTxnID As String, ByVal NodeType As RecordNodeType, ByVal CorrespondingTreeNode As TreeNode)
        strFullPath = FullPath
        strListTxnID = ListTxnID
        enmNodeType = NodeType
        objTreeNode = CorrespondingTreeNode
    End Sub

    Public Property FullPath() As String
        Get
            Return strFullPath
        End Get
        Set(ByVal Value As String)
            strFullPath = Value
        End Set
    End Property

    Public Property ListTxnID() As String
        Get
            Return strListTxnID
        End Get
        Set(ByVal Value As String)
            strListTxnID = Value
        End Set
    End Property

    Public Property NodeType() As RecordNodeType
        Get
            Return enmNodeType
        End Get
        Set(ByVal Value As RecordNodeType)
            enmNodeType = Value
        End Set
    End Property

    Public Property MatchingTreeNode() As TreeNode
        Get
            Return objTreeNode
        End Get
        Set(ByVal Value As TreeNode)
            objTreeNode = Value
        End Set
    End Property

End Class
