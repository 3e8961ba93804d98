' Stand-in for QuickBooks' SDK library QBFC5Lib: the objects behind its interfaces. Every request, response,
' event and record is an XML element (the forms are in samples/README.txt). QBNode is an element, QBList a run of
' its child elements, QBValue one field. Members.vb says which member answers each interface member.
Imports System.Globalization
Imports System.Linq
Imports System.Xml

Namespace QBFC5Lib

    ''' <summary>
    ''' An element of a request, built as values are set (a child element appears when something under it is
    ''' set), or of a response or event, read as it is (an absent child reads as Nothing). OR groupings and
    ''' Attributes have no element of their own; a wrapper named like the element it wraps is that element.
    ''' </summary>
    Partial Public Class QBNode
        Implements IRqMsgSetAttributes

        Friend objElem As XmlElement
        Private ReadOnly objParent As QBNode
        Private ReadOnly strName As String
        Friend ReadOnly bolBuild As Boolean

        Friend Sub New(ByVal objElement As XmlElement, ByVal bolBuilding As Boolean)
            objElem = objElement
            bolBuild = bolBuilding
        End Sub

        Private Sub New(ByVal objOwner As QBNode, ByVal strChild As String)
            objParent = objOwner
            strName = strChild
            bolBuild = True
        End Sub

        ''' <summary>The element, created with the elements above it when a request first writes under it.</summary>
        Friend Function Element() As XmlElement
            If objElem Is Nothing Then
                Dim objUp As XmlElement = objParent.Element()
                objElem = objUp(strName)
                If objElem Is Nothing Then objElem = CType(objUp.AppendChild(objUp.OwnerDocument.CreateElement(strName)), XmlElement)
            End If
            Return objElem
        End Function

        Friend Function Kid(ByVal strChild As String) As QBNode
            If strChild.StartsWith("OR") OrElse strChild = "Attributes" Then Return Me
            If If(objElem Is Nothing, strName, objElem.Name) = strChild Then Return Me
            If objElem IsNot Nothing AndAlso objElem(strChild) IsNot Nothing Then Return New QBNode(objElem(strChild), bolBuild)
            If bolBuild Then Return New QBNode(Me, strChild)
            Return Nothing
        End Function

        Friend Function Val(ByVal strChild As String) As QBValue
            Dim objField As QBNode = Kid(strChild)
            If objField Is Nothing Then Return Nothing
            Return New QBValue(objField)
        End Function

        ''' <summary>
        ''' A list: the children of its own element if there is one (DataEventList), else this element's children
        ''' named for the list's items (OwnerIDList: OwnerID; ORInvoiceLineRetList: InvoiceLineRet). A response
        ''' or event reads an empty list as Nothing.
        ''' </summary>
        Friend Function Lst(ByVal strList As String) As QBList
            Dim objList As QBList
            If objElem IsNot Nothing AndAlso objElem(strList) IsNot Nothing Then
                objList = New QBList(New QBNode(objElem(strList), bolBuild), "*")
            Else
                Dim strItem As String = strList.Substring(0, strList.Length - 4)
                If strItem.StartsWith("OR") Then strItem = strItem.Substring(2)
                objList = New QBList(Me, strItem.Replace("JournalLine", "Journal*Line"))
            End If
            If Not bolBuild AndAlso objList.Items().Count = 0 Then Return Nothing
            Return objList
        End Function

        ''' <summary>Which of an OR's choices this is: its own element's name or the first child's that names one
        ''' (ListTypeID stands for a list window, TxnTypeID for a transaction window); else the None choice.</summary>
        Friend Function OrType(ByVal objEnum As Type) As Integer
            For Each objE As XmlElement In New XmlElement() {objElem}.Concat(objElem.ChildNodes.OfType(Of XmlElement)())
                Dim intValue As Integer = EnumValue(objEnum, objE.Name.Replace("TypeID", "Window"))
                If intValue >= 0 Then Return intValue
            Next
            Return EnumValue(objEnum, "None")
        End Function

        Friend Function AppendRq(ByVal strRq As String) As QBNode
            Return New QBNode(CType(objElem.AppendChild(objElem.OwnerDocument.CreateElement(strRq)), XmlElement), True)
        End Function

        ''' <summary>A request's Detail is the request; a response's is its records: a list for a list or
        ''' transaction query, else the one record it holds; Nothing when it holds none.</summary>
        Private Function DetailObject() As Object
            If objElem.Name.EndsWith("Rq") Then Return Me
            If objElem.FirstChild Is Nothing Then Return Nothing
            If objElem.Name.EndsWith("QueryRs") AndAlso objElem.Name <> "CompanyQueryRs" AndAlso objElem.Name <> "DataEventSubscriptionQueryRs" Then
                Return New QBList(Me, "*")
            End If
            Return New QBNode(CType(objElem.FirstChild, XmlElement), False)
        End Function

        Public Property OnError As ENRqOnError Implements IRqMsgSetAttributes.OnError
            Get
                Return CType(EnumValue(GetType(ENRqOnError), objElem.GetAttribute("onError")), ENRqOnError)
            End Get
            Set(ByVal value As ENRqOnError)
                objElem.SetAttribute("onError", EnumText(value))
            End Set
        End Property

    End Class

    ''' <summary>Child elements of one element: those with the item name, or all ("*").</summary>
    Partial Public Class QBList
        Private ReadOnly objOwner As QBNode
        Private ReadOnly strItem As String

        Friend Sub New(ByVal objOwnerNode As QBNode, ByVal strItemName As String)
            objOwner = objOwnerNode
            strItem = strItemName
        End Sub

        Friend Function Items() As List(Of XmlElement)
            If objOwner.objElem Is Nothing Then Return New List(Of XmlElement)
            Return objOwner.objElem.ChildNodes.OfType(Of XmlElement)().Where(Function(e) e.Name Like strItem).ToList()
        End Function

        Public Function GetAt(ByVal index As Integer) As Object
            Return New QBNode(Items()(index), objOwner.bolBuild)
        End Function

        ''' <summary>What the list holds, named as the host names it (InvoiceQueryRs: InvoiceRetList).</summary>
        Public ReadOnly Property Type As QBValue
            Get
                Return New QBValue(objOwner.objElem.Name.Replace("QueryRs", "RetList"))
            End Get
        End Property

        Private Function AppendNew() As QBNode
            Dim objUp As XmlElement = objOwner.Element()
            Return New QBNode(CType(objUp.AppendChild(objUp.OwnerDocument.CreateElement(strItem)), XmlElement), True)
        End Function
    End Class

    ''' <summary>One field: the text of an element, or a fixed text.</summary>
    Partial Public Class QBValue
        Private ReadOnly objField As QBNode
        Private ReadOnly strFixed As String

        Friend Sub New(ByVal objFieldNode As QBNode)
            objField = objFieldNode
        End Sub

        Friend Sub New(ByVal strText As String)
            strFixed = strText
        End Sub

        Private ReadOnly Property Text As String
            Get
                If objField Is Nothing Then Return strFixed
                If objField.objElem Is Nothing Then Return Nothing
                Return objField.objElem.InnerText
            End Get
        End Property

        Private Sub SetText(ByVal strText As String)
            objField.Element().InnerText = strText
        End Sub
    End Class

    Friend Module QBText
        Friend ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

        ''' <summary>An enum value as the XML writes it: its name without the lower-case prefix (ltCustomer: Customer).</summary>
        Friend Function EnumText(ByVal objValue As Object) As String
            Return objValue.ToString().TrimStart("abcdefghijklmnopqrstuvwxyz".ToCharArray())
        End Function

        ''' <summary>The enum value written as strText, or -1.</summary>
        Friend Function EnumValue(ByVal objEnum As Type, ByVal strText As String) As Integer
            For Each objValue As Object In [Enum].GetValues(objEnum)
                If EnumText(objValue) = strText Then Return CInt(objValue)
            Next
            Return -1
        End Function
    End Module

End Namespace
