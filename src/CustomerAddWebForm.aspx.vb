' Adds a customer by name through the QBFC5Lib message-set library and reports the outcome on the
' page. When the button is clicked, the entered name becomes a customer-add request, which is
' converted to XML and sent through a QBXMLRP2ELib request processor session. The reply is parsed
' by the same session manager that built the request. Its status and the new customer's fields are
' written as HTML into the XMLResponse label. The session and connection are closed in Finally,
' whether the call succeeded or failed.
Imports System.Text

Public Class CustomerAddWebForm
	Inherits System.Web.UI.Page
    ' Automatically generated control declarations.
    Protected WithEvents Name As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Protected WithEvents XMLResponse As System.Web.UI.WebControls.Label
    Protected WithEvents Label2 As System.Web.UI.WebControls.Label
    Protected WithEvents CustomerAdd As System.Web.UI.WebControls.Button
#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here

    End Sub

    Private Sub CustomerAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CustomerAdd.Click
        ' Clears the previous postback's output so an early exit never leaves a stale result
        ' showing.
        XMLResponse.Text = ""

        'Retrieve Current "Value" from the Name text entry
        Dim sName As String
        sName = Name.Text.Trim

        ' Because the name is trimmed first, an input of only spaces counts as empty and stops
        ' before any request is built.
        If (sName.Length = 0) Then
            XMLResponse.Text = "Please enter a name."
            Exit Sub
        End If

        Dim requestXML As String
        Dim requestMsgSet As QBFC5Lib.IMsgSetRequest
        Dim responseMsgSet As QBFC5Lib.IMsgSetResponse

        'Creating Default message Set for Customer Add Request

        Dim sessionManager As QBFC5Lib.QBSessionManager
        sessionManager = New QBFC5Lib.QBSessionManager

        ' The country and version arguments must match the ones given to ToMsgSetResponse below,
        ' so the reply is parsed the same way the request was built.
        requestMsgSet = sessionManager.CreateMsgSetRequest("US", 2, 0)

        Dim CustomerAddRq As QBFC5Lib.ICustomerAdd
        CustomerAddRq = requestMsgSet.AppendCustomerAddRq
        CustomerAddRq.Name.SetValue(sName)

        ' The request processor accepts only XML text, so the request object is converted to a
        ' string here.
        requestXML = requestMsgSet.ToXMLString()
        Dim iQBResp As String
        Dim iQBTicket As String

        Dim QBRequestProcessor As New QBXMLRP2ELib.RequestProcessor2Class
        Try

            QBRequestProcessor = New QBXMLRP2ELib.RequestProcessor2Class
            QBRequestProcessor.OpenConnection("ASP.NET", "CustomerAdd ASP.NET sample ")
            iQBTicket = QBRequestProcessor.BeginSession("", QBXMLRP2ELib.QBFileModeE.qbFileOpenDoNotCare)
            iQBResp = QBRequestProcessor.ProcessRequest(iQBTicket, requestXML)

        Catch e1 As Exception

            ' Err holds the caught exception's number, shown in hex. The description is
            ' HTML-encoded because the label renders its text as HTML.
            XMLResponse.Text = (Hex(Err.Number) & ": " & Server.HtmlEncode(Err.Description))

        Finally
            ' EndSession runs only if BeginSession returned a ticket. CloseConnection runs
            ' whenever the processor object exists, even if OpenConnection failed.
            If Not iQBTicket Is Nothing Then
                QBRequestProcessor.EndSession(iQBTicket)
            End If
            If QBRequestProcessor Is Nothing = False Then
                QBRequestProcessor.CloseConnection()
            End If
        End Try
        ' If any step in Try threw, the response stays Nothing, so the Catch message is the only
        ' output.
        If iQBResp Is Nothing Then
            Exit Sub
        End If

        'Creating response message set.
        responseMsgSet = sessionManager.ToMsgSetResponse(iQBResp, "US", 2, 0)

        'Understand and Process the XML Response
        Dim ResponseOutput As New StringBuilder
        ' One request was appended, so exactly one response is expected. Any other count leaves
        ' the label empty.
        If responseMsgSet.ResponseList.Count = 1 Then
            Dim oResponse As QBFC5Lib.IResponse
            oResponse = responseMsgSet.ResponseList.GetAt(0)
            Dim iStatusCode As Integer
            iStatusCode = oResponse.StatusCode
            Dim iStatusMsg As String
            iStatusMsg = oResponse.StatusMessage
            ResponseOutput.AppendFormat("statusCode = {0}, statusMessage = {1}", iStatusCode, Server.HtmlEncode(iStatusMsg))
            'Perform Operations on the Body of a Response depending on the Operation Specified
            Dim CustomerAdded As QBFC5Lib.ICustomerRet
            ' Detail is Nothing when the add failed, and then only the status line is shown.
            CustomerAdded = oResponse.Detail
            If (CustomerAdded Is Nothing = False) Then
                Dim CustomerAddedListID As String
                CustomerAddedListID = CustomerAdded.ListID.GetValue()
                Dim CustomerAddedFullName As String
                CustomerAddedFullName = CustomerAdded.FullName.GetValue()

                ' Every value from the reply is HTML-encoded, so the BR tags are the only markup
                ' that reaches the page.
                ResponseOutput.AppendFormat(vbCrLf & "<BR> Customer ListID = {0} " & "<BR> Customer FullName={1}", Server.HtmlEncode(CustomerAddedListID), Server.HtmlEncode(CustomerAddedFullName))
                ' The returned record may have no phone, so it is checked before GetValue is
                ' called.
                If (CustomerAdded.Phone Is Nothing = False) Then
                    Dim CustomerPhoneNumber As String
                    CustomerPhoneNumber = CustomerAdded.Phone.GetValue
                    ResponseOutput.AppendFormat("<BR> Customer Phone = {0}", Server.HtmlEncode(CustomerPhoneNumber))
                End If

            End If

            XMLResponse.Text = ResponseOutput.ToString

        End If 'end of response message scan

    End Sub
End Class
