' Stand-in for QBXMLRP2ELib's request processor and for the desktop accounting program behind it,
' neither of which can be had here. It answers each customer add in the request XML from a customer
' list that it keeps in memory for the life of the process.
Namespace QBXMLRP2ELib

    Public Enum QBFileModeE
        qbFileOpenDoNotCare
    End Enum

    Public Class RequestProcessor2Class
        Private Shared ReadOnly Customers As New List(Of String)

        Public Sub OpenConnection(appID As String, appName As String)
        End Sub

        Public Function BeginSession(companyFile As String, mode As QBFileModeE) As String
            Return Guid.NewGuid.ToString
        End Function

        Public Function ProcessRequest(ticket As String, requestXML As String) As String
            Dim answers = <QBXMLMsgsRs/>
            SyncLock Customers
                For Each name In XElement.Parse(requestXML).<CustomerAddRq>.<Name>.Select(Function(e) e.Value)
                    If Customers.Contains(name) Then
                        answers.Add(<CustomerAddRs statusCode="3100" statusMessage=<%= "The name """ & name & """ of the list element is already in use." %>/>)
                    Else
                        Customers.Add(name)
                        answers.Add(<CustomerAddRs statusCode="0" statusMessage="Status OK">
                                        <CustomerRet>
                                            <ListID><%= Hex(&H80000000L + Customers.Count) %></ListID>
                                            <Name><%= name %></Name>
                                            <FullName><%= name %></FullName>
                                        </CustomerRet>
                                    </CustomerAddRs>)
                    End If
                Next
            End SyncLock
            Return answers.ToString
        End Function

        Public Sub EndSession(ticket As String)
        End Sub

        Public Sub CloseConnection()
        End Sub
    End Class

End Namespace
