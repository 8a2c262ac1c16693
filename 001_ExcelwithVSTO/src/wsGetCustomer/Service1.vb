Imports System.Web.Services
Imports System.ComponentModel

Namespace wsGetCustomer
    ''' <summary>
    ''' Client proxy for a SOAP web service's GetCustomers operation, which returns the customer
    ''' records as a DataSet. Callers either block on GetCustomers or pair BeginGetCustomers with
    ''' EndGetCustomers to call it asynchronously. All three methods send the request through the
    ''' base class to the Url set in the constructor.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="Service1Soap", [Namespace]:="http://tempuri.org/DataWebService/Service1")>  _
    Public Class Service1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        Public Sub New()
            MyBase.New
            ' Every new instance targets this fixed endpoint, so a caller that needs another
            ' server must set Url after construction.
            Me.Url = "http://localhost/DataWebService/Service1.asmx"
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DataWebService/Service1/GetCustomers", RequestNamespace:="http://tempuri.org/DataWebService/Service1", ResponseNamespace:="http://tempuri.org/DataWebService/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCustomers() As System.Data.DataSet
            ' The operation takes no arguments, so an empty object array is sent, and the DataSet
            ' is the first element of the response.
            Dim results() As Object = Me.Invoke("GetCustomers", New Object(-1) {})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginGetCustomers(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetCustomers", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Pass the IAsyncResult returned by BeginGetCustomers; this call waits until that request
        ''' finishes and then casts the result.
        ''' </summary>
        Public Function EndGetCustomers(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
    End Class
End Namespace
