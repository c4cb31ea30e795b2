' Client proxy for a SOAP version web service that exposes two operations: Compare, which sends a
' version string and gets a Boolean back, and Location, which takes no input and returns a string.
' Each operation has a blocking method and a Begin/End pair for asynchronous use. Every call
' unpacks the first element of the reply array and casts it to the declared return type. The
' endpoint is chosen once, in the constructor.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace VersionService
	
	''' <summary>
	''' The binding attribute names the SOAP binding and the XML namespace that every request from
	''' this class is sent under.
	''' </summary>
	<System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.Web.Services.WebServiceBindingAttribute(Name:="VersionSoap", [Namespace]:="http://tempuri.org/norleZo.Corporation.Web.UI.Help/Version"),  _
	 System.ComponentModel.DesignerCategoryAttribute("code")>  _
	Public Class Version
		Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
		
		''' <summary>
		''' The appSettings entry wins when the key exists. A missing key gives Nothing, so the If
		''' operator falls back to the built-in address.
		''' </summary>
		Public Sub New()
			MyBase.New
			' Default endpoint unless the .config's appSettings names another; callers may still set Url.
			Me.Url = If(System.Configuration.ConfigurationManager.AppSettings("norleZo.nGeneration.WinForm.VersionService.Version"), "http://www.vendor.example/Products/nGeneration/Services/Version.asmx")
		End Sub
		
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/norleZo.Corporation.Web.UI.Help/Version/Compare", RequestNamespace:="http://tempuri.org/norleZo.Corporation.Web.UI.Help/Version", ResponseNamespace:="http://tempuri.org/norleZo.Corporation.Web.UI.Help/Version", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function Compare(ByVal version As String) As Boolean
			' With the Wrapped parameter style, the single version argument is sent inside an
			' element named after the operation. The reply's first element holds the return value.
			Dim results() As Object = Me.Invoke("Compare", New Object() {version})
			Return CType(results(0),Boolean)
		End Function
		
		Public Function BeginCompare(ByVal version As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			' Returns at once without waiting for the reply. The callback runs when the call
			' completes, and asyncState comes back through the IAsyncResult.
			Return Me.BeginInvoke("Compare", New Object() {version}, callback, asyncState)
		End Function
		
		Public Function EndCompare(ByVal asyncResult As System.IAsyncResult) As Boolean
			' Must receive the IAsyncResult from BeginCompare. It waits for the reply and raises
			' any failure from the call.
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Boolean)
		End Function
		
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/norleZo.Corporation.Web.UI.Help/Version/Location", RequestNamespace:="http://tempuri.org/norleZo.Corporation.Web.UI.Help/Version", ResponseNamespace:="http://tempuri.org/norleZo.Corporation.Web.UI.Help/Version", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function Location() As String
			' New Object(-1) {} is an empty argument array, because Location takes no parameters.
			Dim results() As Object = Me.Invoke("Location", New Object(-1) {})
			Return CType(results(0),String)
		End Function
		
		Public Function BeginLocation(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("Location", New Object(-1) {}, callback, asyncState)
		End Function
		
		''' <summary>
		''' Must be paired with the IAsyncResult from BeginLocation.
		''' </summary>
		Public Function EndLocation(ByVal asyncResult As System.IAsyncResult) As String
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),String)
		End Function
	End Class
	
End Namespace
