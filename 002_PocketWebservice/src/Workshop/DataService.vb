' A SOAP client proxy that fetches a DataSet from the DataService web service and sends one back
' to it. Each operation has a blocking method plus a Begin/End pair. Begin starts the request and
' returns an IAsyncResult, which must be passed to the matching End on the same proxy to get the
' result or the exception. Requests go to Url, which the constructor sets to a default that
' callers can overwrite before calling.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Workshop

    ''' <summary>
    ''' The binding name and namespace shape the SOAP messages, and DebuggerStepThrough makes the
    ''' debugger step over these methods.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.Web.Services.WebServiceBindingAttribute(Name:="DataServiceSoap", [Namespace]:="http://tempuri.org/"), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class DataService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        '''<remarks/>
        Public Sub New()
            MyBase.New()
            ' Default endpoint; Form1 replaces it before every call.
            Me.Url = "http://localhost/SQLCEWS/Workshop.asmx"
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetUgiUser", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetUgiUser() As System.Data.DataSet
            ' The argument array is empty because GetUgiUser takes no parameters; Invoke throws on
            ' a SOAP fault or HTTP error.
            Dim results() As Object = Me.Invoke("GetUgiUser", New Object(-1) {})
            ' The service's return value is the first element of the results array.
            Return CType(results(0), DataSet)
        End Function

        '''<remarks/>
        Public Function BeginGetUgiUser(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The callback later receives an IAsyncResult whose AsyncState is this asyncState
            ' argument.
            Return Me.BeginInvoke("GetUgiUser", New Object(-1) {}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndGetUgiUser(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            ' If the call has not finished yet, EndInvoke waits for it, and it rethrows any
            ' failure of the request.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), DataSet)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UpdateUgiUser", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Sub UpdateUgiUser(ByVal ds As System.Data.DataSet)
            ' The DataSet is sent as the only argument, and no value comes back.
            Me.Invoke("UpdateUgiUser", New Object() {ds})
        End Sub

        '''<remarks/>
        Public Function BeginUpdateUgiUser(ByVal ds As System.Data.DataSet, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateUgiUser", New Object() {ds}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Sub EndUpdateUgiUser(ByVal asyncResult As System.IAsyncResult)
            ' Needed even with no return value, to complete the request and surface its errors.
            Me.EndInvoke(asyncResult)
        End Sub

    End Class

End Namespace
