' Stand-in for the QBFC5Lib library, which can't be had here: it builds a request message set as
' XML and reads the response XML back into objects. Only the members that the site calls are here.
Namespace QBFC5Lib

    Public Class QBSessionManager
        Public Function CreateMsgSetRequest(country As String, major As Short, minor As Short) As IMsgSetRequest
            Return New IMsgSetRequest With {.Version = major & "." & minor}
        End Function

        Public Function ToMsgSetResponse(xml As String, country As String, major As Short, minor As Short) As IMsgSetResponse
            Dim response As New IMsgSetResponse
            ' Only CustomerAddRs elements are read here, and the country and version arguments are
            ' ignored. The real QBFC library turns the responses to every request type into
            ' response objects.
            For Each rs In XElement.Parse(xml).<CustomerAddRs>
                Dim ret = rs.<CustomerRet>.FirstOrDefault
                response.ResponseList.Add(New IResponse With {.StatusCode = rs.@statusCode, .StatusMessage = rs.@statusMessage,
                    .Detail = If(ret Is Nothing, Nothing, New ICustomerRet With {.ListID = Field(ret.<ListID>), .FullName = Field(ret.<FullName>), .Phone = Field(ret.<Phone>)})})
            Next
            Return response
        End Function

        Private Shared Function Field(elements As IEnumerable(Of XElement)) As IQBStringType
            Return If(elements.Any, New IQBStringType With {.Value = elements.Value}, Nothing)
        End Function
    End Class

    Public Class IQBStringType
        Friend Value As String

        Public Sub SetValue(text As String)
            Value = text
        End Sub

        Public Function GetValue() As String
            Return Value
        End Function
    End Class

    Public Class IMsgSetRequest
        Friend Version As String
        Private ReadOnly Requests As New List(Of ICustomerAdd)

        Public Function AppendCustomerAddRq() As ICustomerAdd
            AppendCustomerAddRq = New ICustomerAdd
            Requests.Add(AppendCustomerAddRq)
        End Function

        Public Function ToXMLString() As String
            Return <QBXMLMsgsRq version=<%= Version %>>
                       <%= From rq In Requests Select <CustomerAddRq><Name><%= rq.Name.Value %></Name></CustomerAddRq> %>
                   </QBXMLMsgsRq>.ToString
        End Function
    End Class

    Public Class ICustomerAdd
        Public ReadOnly Name As New IQBStringType
    End Class

    Public Class IMsgSetResponse
        Public ReadOnly ResponseList As New IResponseList
    End Class

    Public Class IResponseList
        Inherits List(Of IResponse)

        Public Function GetAt(index As Integer) As IResponse
            Return Item(index)
        End Function
    End Class

    Public Class IResponse
        Public StatusCode As Integer
        Public StatusMessage As String
        Public Detail As ICustomerRet
    End Class

    Public Class ICustomerRet
        Public ListID, FullName, Phone As IQBStringType
    End Class

End Namespace
