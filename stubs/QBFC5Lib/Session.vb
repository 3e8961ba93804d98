' Stand-in for QuickBooks and its SDK's session manager (QBFC5Lib.QBSessionManager): the open company file is
' the XML file that QB_COMPANY_FILE names (forms and status codes in samples/README.txt). Each message set is
' answered from that file in request order, and what the requests change is saved back into it.
Imports System.IO
Imports System.Linq
Imports System.Runtime.InteropServices
Imports System.Xml
Imports Microsoft.Win32

Namespace QBFC5Lib

    Public Class QBSessionManagerClass
        Implements QBSessionManager

        ''' <summary>The company file of the session begun, Nothing outside a session.</summary>
        Private strSessionFile As String

        Private Shared Function OpenCompanyFile() As String
            Dim strFile As String = Environment.GetEnvironmentVariable("QB_COMPANY_FILE")
            If String.IsNullOrEmpty(strFile) OrElse Not File.Exists(strFile) Then
                Throw New COMException("Could not start QuickBooks: no company file is open (QB_COMPANY_FILE).")
            End If
            Return strFile
        End Function

        ''' <summary>
        ''' appID and appName are ignored here, whereas the SDK's OpenConnection registers the
        ''' application with a running QuickBooks. This stub only checks that QB_COMPANY_FILE names
        ''' an existing file and throws a COMException if it does not, so the file must be in place
        ''' before any session is begun.
        ''' </summary>
        Public Sub OpenConnection(ByVal appID As String, ByVal appName As String) Implements IQBSessionManager.OpenConnection
            OpenCompanyFile()
        End Sub

        ''' <summary>
        ''' openMode is ignored here, whereas the SDK uses it to choose how the company file is
        ''' opened. An empty qbFile takes the QB_COMPANY_FILE file, as the SDK takes the file open
        ''' in QuickBooks. Any other path is kept without checking that it exists, so a bad path
        ''' only fails later, when DoRequests loads it.
        ''' </summary>
        Public Sub BeginSession(ByVal qbFile As String, ByVal openMode As ENOpenMode) Implements IQBSessionManager.BeginSession
            strSessionFile = If(qbFile = "", OpenCompanyFile(), qbFile)
        End Sub

        Public Sub EndSession() Implements IQBSessionManager.EndSession
            strSessionFile = Nothing
        End Sub

        ''' <summary>
        ''' The body is empty in this stub, whereas the SDK's CloseConnection ends the connection to
        ''' QuickBooks. No connection state is kept here, so calls made after it still work.
        ''' </summary>
        Public Sub CloseConnection() Implements IQBSessionManager.CloseConnection
        End Sub

        ''' <summary>
        ''' Country and both qbXML version numbers are ignored here, whereas the SDK uses them to
        ''' set the qbXML version and country edition of the requests. This stub returns a bare
        ''' QBXMLMsgsRq element with no version attached.
        ''' </summary>
        Public Function CreateMsgSetRequest(ByVal Country As String, ByVal qbXMLMajorVersion As Short, ByVal qbXMLMinorVersion As Short) As IMsgSetRequest Implements IQBSessionManager.CreateMsgSetRequest
            Return NewSet("QBXMLMsgsRq")
        End Function

        ''' <summary>
        ''' Both version numbers are ignored here, as in CreateMsgSetRequest.
        ''' </summary>
        Public Function CreateSubscriptionMsgSetRequest(ByVal qbXMLMajorVersion As Short, ByVal qbXMLMinorVersion As Short) As ISubscriptionMsgSetRequest Implements IQBSessionManager.CreateSubscriptionMsgSetRequest
            Return NewSet("QBXMLSubscriptionMsgsRq")
        End Function

        Public Function DoRequests(ByVal request As IMsgSetRequest) As IMsgSetResponse Implements IQBSessionManager.DoRequests
            If strSessionFile Is Nothing Then Throw New COMException("A session has not been begun.")
            Return Answer(CType(request, QBNode).objElem, strSessionFile)
        End Function

        Public Function DoSubscriptionRequests(ByVal request As ISubscriptionMsgSetRequest) As ISubscriptionMsgSetResponse Implements IQBSessionManager.DoSubscriptionRequests
            ' No begun session is needed here, unlike DoRequests. The file is looked up again
            ' through QB_COMPANY_FILE on each call, so it is found even before BeginSession.
            Return Answer(CType(request, QBNode).objElem, OpenCompanyFile())
        End Function

        ''' <summary>
        ''' Both version numbers are ignored here, unlike the SDK's ToEventsMsgSet, which reads the
        ''' message as qbXML of that version.
        ''' </summary>
        Public Function ToEventsMsgSet(ByVal XMLMsg As String, ByVal qbXMLMajorVersion As Short, ByVal qbXMLMinorVersion As Short) As IEventsMsgSet Implements IQBSessionManager.ToEventsMsgSet
            Dim objDoc As New XmlDocument
            objDoc.LoadXml(XMLMsg)
            Return New QBNode(objDoc.DocumentElement, False)
        End Function

        Private Shared Function NewSet(ByVal strName As String) As QBNode
            Dim objDoc As New XmlDocument
            Return New QBNode(CType(objDoc.AppendChild(objDoc.CreateElement(strName)), XmlElement), True)
        End Function

#Region "Answering requests from the company file"

        ''' <summary>Answers each request in order; with OnError Stop (the default) the requests after the first
        ''' error are not done and have no response.</summary>
        Private Shared Function Answer(ByVal objSet As XmlElement, ByVal strFile As String) As QBNode
            Dim objData As New XmlDocument
            objData.Load(strFile)
            Dim strBefore As String = objData.OuterXml
            Dim objResponses As XmlElement = NewSet(objSet.Name.Replace("Rq", "Rs")).objElem
            ' A read-only company file stands for a user without permission to change it.
            Dim bolReadOnly As Boolean = (File.GetAttributes(strFile) And FileAttributes.ReadOnly) <> 0
            For Each objRq As XmlElement In objSet.ChildNodes
                Dim objRs As XmlElement = CType(objResponses.AppendChild(objResponses.OwnerDocument.CreateElement(objRq.Name.Replace("Rq", "Rs"))), XmlElement)
                Dim intCode As Integer = If(bolReadOnly AndAlso Not objRq.Name.EndsWith("QueryRq"),
                    Status(objRs, 3260, "Insufficient permission level to perform this action."), AnswerOne(objData.DocumentElement, objRq, objRs))
                If intCode >= 1000 AndAlso objSet.GetAttribute("onError") <> "Continue" Then Exit For
            Next
            If objData.OuterXml <> strBefore Then objData.Save(strFile)
            Return New QBNode(objResponses, False)
        End Function

        Private Shared Function AnswerOne(ByVal objRoot As XmlElement, ByVal objRq As XmlElement, ByVal objRs As XmlElement) As Integer
            Select Case objRq.Name
                Case "CompanyQueryRq"
                    AddCopy(objRs, objRoot("CompanyRet"), objRq)
                    Return Status(objRs, 0, "Status OK")
                Case "DataExtDefAddRq", "DataExtDefModRq"
                    Return DataExtDef(objRoot, objRq, objRs)
                Case "DataExtAddRq", "DataExtModRq"
                    Return DataExt(objRoot, objRq, objRs)
                Case "ListDisplayModRq", "TxnDisplayModRq"
                    ' There is no QuickBooks window to show the record in: the request is kept in the file.
                    Dim objID As XmlElement = CType(objRq.SelectSingleNode("ListID|TxnID"), XmlElement)
                    If Find(objRoot, Field(objRq, objRq.Name.Replace("Rq", "Type")), objID.Name, objID.InnerText) Is Nothing Then
                        Return Status(objRs, 3120, "Object """ & objID.InnerText & """ specified in the request cannot be found.")
                    End If
                    objRoot.AppendChild(objRoot.OwnerDocument.ImportNode(objRq, True))
                    Return Status(objRs, 0, "Status OK")
                Case "DataEventSubscriptionAddRq", "UIExtensionSubscriptionAddRq", "UIEventSubscriptionAddRq"
                    Dim strRet As String = objRq.Name.Replace("AddRq", "Ret")
                    If Subscription(objRoot, strRet, objRq) IsNot Nothing Then
                        Return Status(objRs, 3100, "Subscriber " & Field(objRq, "SubscriberID") & " already has a subscription of this type.")
                    End If
                    Dim objSub As XmlElement = objRoot.OwnerDocument.CreateElement(strRet)
                    For Each objE As XmlNode In objRq.ChildNodes
                        objSub.AppendChild(objRoot.OwnerDocument.ImportNode(objE, True))
                    Next
                    objRoot.AppendChild(objSub)
                    AddCopy(objRs, objSub, objRq)
                    Return Status(objRs, 0, "Status OK")
                Case "DataEventSubscriptionQueryRq"
                    Dim objSub As XmlElement = Subscription(objRoot, "DataEventSubscriptionRet", objRq)
                    If objSub Is Nothing Then Return Status(objRs, 1, "No data event subscription was found for this subscriber.")
                    AddCopy(objRs, objSub, objRq)
                    Return Status(objRs, 0, "Status OK")
                Case "SubscriptionDelRq"
                    Dim strType As String = Field(objRq, "SubscriptionType")
                    Dim objSub As XmlElement = Subscription(objRoot, If(strType = "UIExtension", "UIExtensionSubscriptionRet", strType & "EventSubscriptionRet"), objRq)
                    If objSub Is Nothing Then Return Status(objRs, 3120, "There is no " & strType & " subscription for this subscriber.")
                    objRoot.RemoveChild(objSub)
                    Return Status(objRs, 0, "Status OK")
            End Select
            If objRq.Name.EndsWith("QueryRq") Then Return Query(objRoot, objRq, objRs)
            Return Status(objRs, 3000, "The request " & objRq.Name & " is not supported.")
        End Function

        Private Shared Function Status(ByVal objRs As XmlElement, ByVal intCode As Integer, ByVal strMessage As String) As Integer
            objRs.SetAttribute("statusCode", intCode.ToString())
            objRs.SetAttribute("statusSeverity", If(intCode >= 1000, "Error", If(intCode = 500, "Warn", "Info")))
            objRs.SetAttribute("statusMessage", strMessage)
            Return intCode
        End Function

        ''' <summary>The text of a child element, Nothing if it is absent; a FullName absent from a record is its Name.</summary>
        Private Shared Function Field(ByVal objE As XmlElement, ByVal strChild As String) As String
            If strChild = "FullName" AndAlso objE("FullName") Is Nothing Then strChild = "Name"
            If objE(strChild) Is Nothing Then Return Nothing
            Return objE(strChild).InnerText
        End Function

        ''' <summary>The records of a kind (Customer: CustomerRet; Item: every item kind).</summary>
        Private Shared Function Records(ByVal objRoot As XmlElement, ByVal strKind As String) As IEnumerable(Of XmlElement)
            Return objRoot.ChildNodes.OfType(Of XmlElement)().Where(Function(e) e.Name = strKind & "Ret" OrElse
                (strKind = "Item" AndAlso e.Name Like "Item*Ret" AndAlso e.Name <> "ItemReceiptRet"))
        End Function

        Private Shared Function Find(ByVal objRoot As XmlElement, ByVal strKind As String, ByVal strKey As String, ByVal strValue As String) As XmlElement
            Return Records(objRoot, strKind).FirstOrDefault(Function(e) Field(e, strKey) = strValue)
        End Function

        Private Shared Function Subscription(ByVal objRoot As XmlElement, ByVal strRet As String, ByVal objRq As XmlElement) As XmlElement
            Return Records(objRoot, strRet.Substring(0, strRet.Length - 3)).FirstOrDefault(Function(e) Field(e, "SubscriberID") = Field(objRq, "SubscriberID"))
        End Function

        ''' <summary>A record as a response holds it: only the custom fields of the owners asked for (OwnerID),
        ''' line items only when asked for (IncludeLineItems).</summary>
        Private Shared Sub AddCopy(ByVal objRs As XmlElement, ByVal objRecord As XmlElement, ByVal objRq As XmlElement)
            Dim objCopy As XmlElement = CType(objRs.AppendChild(objRs.OwnerDocument.ImportNode(objRecord, True)), XmlElement)
            Dim lstOwners As List(Of String) = objRq.SelectNodes("OwnerID").Cast(Of XmlNode)().Select(Function(n) n.InnerText).ToList()
            For Each objE As XmlElement In objCopy.ChildNodes.OfType(Of XmlElement)().ToList()
                If (objE.Name = "DataExtRet" AndAlso Not lstOwners.Contains(Field(objE, "OwnerID"))) OrElse
                   ((objE.Name Like "*LineRet" OrElse objE.Name Like "Journal*Line") AndAlso Field(objRq, "IncludeLineItems") <> "true") Then
                    objCopy.RemoveChild(objE)
                End If
            Next
        End Sub

        ''' <summary>A list or transaction query: the records of its kind that every filter set lets through.
        ''' 1 when none are found; 500 when an ID, name or number asked for by list is not there.</summary>
        Private Shared Function Query(ByVal objRoot As XmlElement, ByVal objRq As XmlElement, ByVal objRs As XmlElement) As Integer
            Dim lstFound As List(Of XmlElement) = Records(objRoot, objRq.Name.Substring(0, objRq.Name.Length - 7)).Where(Function(r) Wanted(objRq, r)).ToList()
            Dim bolMissing As Boolean = False
            For Each objWant As XmlElement In objRq.SelectNodes("ListID|TxnID|FullName|RefNumber")
                If Not lstFound.Any(Function(r) Field(r, objWant.Name) = objWant.InnerText) Then bolMissing = True
            Next
            Dim objMax As XmlNode = objRq.SelectSingleNode("*/MaxReturned")
            If objMax IsNot Nothing Then lstFound = lstFound.Take(CInt(objMax.InnerText)).ToList()
            For Each objRecord As XmlElement In lstFound
                AddCopy(objRs, objRecord, objRq)
            Next
            If bolMissing Then Return Status(objRs, 500, "The query request has not been fully completed. There was a required element that could not be found in QuickBooks.")
            If lstFound.Count = 0 Then Return Status(objRs, 1, "A query request did not find a matching object in QuickBooks")
            Return Status(objRs, 0, "Status OK")
        End Function

        Private Shared Function Wanted(ByVal objRq As XmlElement, ByVal objRecord As XmlElement) As Boolean
            For Each strKey As String In New String() {"ListID", "TxnID", "FullName", "RefNumber"}
                Dim lstWant As List(Of String) = objRq.SelectNodes(strKey).Cast(Of XmlNode)().Select(Function(n) n.InnerText).ToList()
                If lstWant.Count > 0 AndAlso Not lstWant.Contains(Field(objRecord, strKey)) Then Return False
            Next
            For Each objFilter As XmlElement In objRq.SelectNodes("*[contains(name(), 'Filter')]")
                If Not Matches(Field(objRecord, "FullName"), objFilter("NameFilter"), "Name") Then Return False
                If Not Matches(Field(objRecord, "RefNumber"), If(objFilter("RefNumberFilter"), If(objFilter("RefNumber") Is Nothing, Nothing, objFilter)), "RefNumber") Then Return False
                If Not AnyOf(objRecord.SelectNodes(".//CustomerRef/FullName|.//VendorRef/FullName|.//PayeeEntityRef/FullName|.//EntityRef/FullName"), objFilter.SelectNodes("EntityFilter/FullName")) Then Return False
                If Not AnyOf(objRecord.SelectNodes(".//ItemRef/FullName|.//ItemSalesTaxRef/FullName"), objFilter.SelectNodes("ItemFilter/FullName")) Then Return False
                If Not InRange(Field(objRecord, "TxnDate"), objFilter.SelectSingleNode(".//FromTxnDate"), objFilter.SelectSingleNode(".//ToTxnDate")) Then Return False
                If Not InRange(If(Field(objRecord, "TimeModified"), Field(objRecord, "TimeCreated")), objFilter("FromModifiedDate"), objFilter("ToModifiedDate")) Then Return False
                Dim objBalance As XmlElement = objFilter("TotalBalanceFilter")
                If objBalance IsNot Nothing Then
                    Dim intSign As Integer = Double.Parse(If(Field(objRecord, "TotalBalance"), Field(objRecord, "Balance")), Inv).CompareTo(Double.Parse(Field(objBalance, "Amount"), Inv))
                    Dim strOperator As String = Field(objBalance, "Operator")
                    If Not (If(strOperator.Contains("Less"), intSign < 0, False) OrElse If(strOperator.Contains("Greater"), intSign > 0, False) OrElse
                            If(strOperator.Contains("Equal"), intSign = 0, False)) Then Return False
                End If
            Next
            Return True
        End Function

        ''' <summary>A name or ref number against a filter (MatchCriterion StartsWith / Contains / EndsWith, else
        ''' the whole text), case-insensitive; no filter lets every value through.</summary>
        Private Shared Function Matches(ByVal strValue As String, ByVal objFilter As XmlElement, ByVal strKey As String) As Boolean
            If objFilter Is Nothing Then Return True
            Dim strHave As String = If(strValue, "").ToLowerInvariant()
            Dim strWant As String = Field(objFilter, strKey).ToLowerInvariant()
            Select Case Field(objFilter, "MatchCriterion")
                Case "StartsWith" : Return strHave.StartsWith(strWant)
                Case "Contains" : Return strHave.Contains(strWant)
                Case "EndsWith" : Return strHave.EndsWith(strWant)
            End Select
            Return strHave = strWant
        End Function

        Private Shared Function AnyOf(ByVal objHave As XmlNodeList, ByVal objWant As XmlNodeList) As Boolean
            If objWant.Count = 0 Then Return True
            Return objHave.Cast(Of XmlNode)().Any(Function(h) objWant.Cast(Of XmlNode)().Any(Function(w) w.InnerText = h.InnerText))
        End Function

        ''' <summary>A date against From / To; a To without a time takes in its whole day.</summary>
        Private Shared Function InRange(ByVal strValue As String, ByVal objFrom As XmlNode, ByVal objTo As XmlNode) As Boolean
            If objFrom Is Nothing AndAlso objTo Is Nothing Then Return True
            If strValue Is Nothing Then Return False
            Dim dteValue As Date = Date.Parse(strValue, Inv)
            If objFrom IsNot Nothing AndAlso dteValue < Date.Parse(objFrom.InnerText, Inv) Then Return False
            If objTo IsNot Nothing Then
                Dim dteTo As Date = Date.Parse(objTo.InnerText, Inv)
                If objTo.InnerText.Length = 10 Then Return dteValue < dteTo.AddDays(1)
                Return dteValue <= dteTo
            End If
            Return True
        End Function

        ''' <summary>DataExtDefAdd defines a custom field (3100 if the owner has it already); DataExtDefMod
        ''' changes one (3120 if there is none), a new AssignToObject list replacing the old.</summary>
        Private Shared Function DataExtDef(ByVal objRoot As XmlElement, ByVal objRq As XmlElement, ByVal objRs As XmlElement) As Integer
            Dim objDef As XmlElement = DefinitionOf(objRoot, objRq)
            If objRq.Name = "DataExtDefAddRq" Then
                If objDef IsNot Nothing Then Return Status(objRs, 3100, "The name """ & Field(objRq, "DataExtName") & """ of the custom field is already in use.")
                objDef = CType(objRoot.AppendChild(objRoot.OwnerDocument.CreateElement("DataExtDefRet")), XmlElement)
            ElseIf objDef Is Nothing Then
                Return Status(objRs, 3120, "There is no custom field """ & Field(objRq, "DataExtName") & """.")
            ElseIf objRq("AssignToObject") IsNot Nothing Then
                For Each objOld As XmlNode In objDef.SelectNodes("AssignToObject")
                    objDef.RemoveChild(objOld)
                Next
            End If
            For Each objE As XmlElement In objRq.ChildNodes
                If objE.Name <> "AssignToObject" AndAlso objDef(objE.Name) IsNot Nothing Then objDef.RemoveChild(objDef(objE.Name))
                objDef.AppendChild(objRoot.OwnerDocument.ImportNode(objE, True))
            Next
            AddCopy(objRs, objDef, objRq)
            Return Status(objRs, 0, "Status OK")
        End Function

        Private Shared Function DefinitionOf(ByVal objRoot As XmlElement, ByVal objRq As XmlElement) As XmlElement
            Return objRoot.SelectNodes("DataExtDefRet").Cast(Of XmlElement)().FirstOrDefault(Function(d) Field(d, "OwnerID") = Field(objRq, "OwnerID") AndAlso
                Field(d, "DataExtName") = Field(objRq, "DataExtName"))
        End Function

        ''' <summary>DataExtAdd gives a record (or the company) a custom-field value, 3100 if it has one already;
        ''' DataExtMod changes it, 3120 if it has none. 3120 too for a record or definition that isn't there.</summary>
        Private Shared Function DataExt(ByVal objRoot As XmlElement, ByVal objRq As XmlElement, ByVal objRs As XmlElement) As Integer
            Dim objOwner As XmlElement = Nothing
            Dim objOn As XmlElement = CType(objRq.SelectSingleNode("ListDataExt|TxnDataExt|TxnDataExtWithMacro"), XmlElement)
            If Field(objRq, "OtherDataExtType") = "Company" Then
                objOwner = objRoot("CompanyRet")
            ElseIf objOn IsNot Nothing Then
                Dim objID As XmlElement = CType(objOn.SelectSingleNode(".//ListID|.//TxnID|.//FullName"), XmlElement)
                objOwner = Find(objRoot, objOn.SelectSingleNode("*[contains(name(), 'DataExtType')]").InnerText, objID.Name, objID.InnerText)
            End If
            Dim objDef As XmlElement = DefinitionOf(objRoot, objRq)
            If objOwner Is Nothing OrElse objDef Is Nothing Then Return Status(objRs, 3120, "The object or custom field specified in the request cannot be found.")
            Dim objExt As XmlElement = objOwner.SelectNodes("DataExtRet").Cast(Of XmlElement)().FirstOrDefault(Function(d) Field(d, "OwnerID") = Field(objRq, "OwnerID") AndAlso
                Field(d, "DataExtName") = Field(objRq, "DataExtName"))
            If objRq.Name = "DataExtAddRq" Then
                If objExt IsNot Nothing Then Return Status(objRs, 3100, "The custom field """ & Field(objRq, "DataExtName") & """ already has a value here.")
                objExt = CType(objOwner.AppendChild(objRoot.OwnerDocument.CreateElement("DataExtRet")), XmlElement)
                For Each strField As String In New String() {"OwnerID", "DataExtName", "DataExtType", "DataExtValue"}
                    objExt.AppendChild(objRoot.OwnerDocument.CreateElement(strField)).InnerText = Field(If(strField = "DataExtType", objDef, objRq), strField)
                Next
            ElseIf objExt Is Nothing Then
                Return Status(objRs, 3120, "The custom field """ & Field(objRq, "DataExtName") & """ has no value here to change.")
            Else
                objExt("DataExtValue").InnerText = Field(objRq, "DataExtValue")
            End If
            objRs.AppendChild(objRs.OwnerDocument.ImportNode(objExt, True))
            Return Status(objRs, 0, "Status OK")
        End Function

#End Region

    End Class

    ''' <summary>The SDK's creatable session manager: as in its interop, an interface that New makes a
    ''' QBSessionManagerClass of, so code may also hold a New QBSessionManagerClass in it.</summary>
    <ComImport, Guid("5B0A6C2E-8D3F-4E71-9A64-0C2F1B7D3E95"), CoClass(GetType(QBSessionManagerClass))>
    Public Interface QBSessionManager
        Inherits IQBSessionManager
    End Interface

    ''' <summary>
    ''' Stands for QuickBooks' installation: writes the keys an installed QuickBooks leaves under
    ''' HKLM\SOFTWARE\Intuit\QuickBooks (\version\Pro with a Product value), one per version given ("13.0" for
    ''' 2004, "15.0" for 2005), in place of those there; with none, QuickBooks is not installed. Mono keeps HKLM
    ''' under $MONO_REGISTRY_PATH/LocalMachine (default /etc/mono/registry).
    ''' </summary>
    Public Class QuickBooksInstall
        Public Shared Sub SetVersions(ByVal ParamArray strVersions As String())
            Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Intuit\QuickBooks", False)
            For Each strVersion As String In strVersions
                Using objKey As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Intuit\QuickBooks\" & strVersion & "\Pro")
                    objKey.SetValue("Product", "QuickBooks Pro " & strVersion)
                End Using
            Next
        End Sub
    End Class

End Namespace
