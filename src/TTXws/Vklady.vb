Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace TTXws
    
    ''' <summary>
    ''' Typed SOAP client for the Vklady service. Each remote operation appears three times: as a
    ''' blocking call and as a Begin/End pair. All of them go through the Invoke, BeginInvoke and
    ''' EndInvoke methods inherited from SoapHttpClientProtocol. The debugger steps over these
    ''' members, and the designer category makes the class open as code rather than in a visual
    ''' designer.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="VkladySoap", [Namespace]:="http://tempuri.org/TTXws/Vklady")>  _
    Public Class Vklady
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Every instance starts pointed at the fixed service address below; a caller that needs
        ''' another endpoint must overwrite Url after construction and before the first call.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Invoke and BeginInvoke read Url when each call is made, so changing it later
            ' redirects only the calls made after the change.
            Me.Url = "http://ws.provider.example/ttxws/Vklady.asmx"
        End Sub
        
        ''' <summary>
        ''' The first attribute argument is the SOAPAction header sent with the request. Literal use
        ''' with the Wrapped parameter style puts the arguments inside one element named after the
        ''' operation, with one child element per parameter named exactly as the VB parameter.
        ''' Renaming USER, PASSWORD or RIG2 therefore changes the XML the server receives.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TTXws/Vklady/Rights2", RequestNamespace:="http://tempuri.org/TTXws/Vklady", ResponseNamespace:="http://tempuri.org/TTXws/Vklady", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Rights2(ByVal USER As String, ByVal PASSWORD As String, ByRef RIG2 As String) As String
            ' Invoke finds this method's SOAP metadata through the name string, so the string must
            ' match the name of the attributed method. The array must list the arguments in the
            ' same order as the parameter list, and the current value of RIG2 is sent as input as
            ' well.
            Dim results() As Object = Me.Invoke("Rights2", New Object() {USER, PASSWORD, RIG2})
            ' The results array holds the return value at index 0, followed by each ByRef
            ' parameter in declaration order, so index 1 is the value the server sends back for
            ' RIG2, and it overwrites the caller's variable.
            RIG2 = CType(results(1),String)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Starts the same Rights2 exchange without blocking. RIG2 is only an input here because a
        ''' ByRef value cannot flow back through the IAsyncResult, so the updated value comes out of
        ''' EndRights2. BeginInvoke reuses the metadata of the method named by the string, which is
        ''' why the synchronous Rights2 must keep that name.
        ''' </summary>
        Public Function BeginRights2(ByVal USER As String, ByVal PASSWORD As String, ByVal RIG2 As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' asyncState comes back unchanged as IAsyncResult.AsyncState, which lets the callback
            ' tell this call apart from others.
            Return Me.BeginInvoke("Rights2", New Object() {USER, PASSWORD, RIG2}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Pass the IAsyncResult from BeginRights2. EndInvoke waits until the reply has arrived and
        ''' rethrows any SOAP fault or transport error raised during the call. It then returns the
        ''' same array layout as Invoke, so the index 0 and index 1 rules above apply here too.
        ''' </summary>
        Public Function EndRights2(ByVal asyncResult As System.IAsyncResult, ByRef RIG2 As String) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            RIG2 = CType(results(1),String)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Same binding settings as Rights2, but with no ByRef parameter, so the results array
        ''' carries only the returned string at index 0.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TTXws/Vklady/Rights", RequestNamespace:="http://tempuri.org/TTXws/Vklady", ResponseNamespace:="http://tempuri.org/TTXws/Vklady", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Rights(ByVal USER As String, ByVal PASSWORD As String) As String
            Dim results() As Object = Me.Invoke("Rights", New Object() {USER, PASSWORD})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginRights(ByVal USER As String, ByVal PASSWORD As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Rights", New Object() {USER, PASSWORD}, callback, asyncState)
        End Function
        
        Public Function EndRights(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' MACHINE travels as a third element beside the credentials. The Boolean is the server's
        ''' answer, while network errors and SOAP faults surface as exceptions from Invoke rather
        ''' than as False.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TTXws/Vklady/Login", RequestNamespace:="http://tempuri.org/TTXws/Vklady", ResponseNamespace:="http://tempuri.org/TTXws/Vklady", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Login(ByVal USER As String, ByVal PASSWORD As String, ByVal MACHINE As String) As Boolean
            Dim results() As Object = Me.Invoke("Login", New Object() {USER, PASSWORD, MACHINE})
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' As with every Begin method here, the argument order in the array must match Login's
        ''' parameter list, since the metadata comes from Login.
        ''' </summary>
        Public Function BeginLogin(ByVal USER As String, ByVal PASSWORD As String, ByVal MACHINE As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Login", New Object() {USER, PASSWORD, MACHINE}, callback, asyncState)
        End Function
        
        Public Function EndLogin(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Logout has no return value, but Invoke still waits for the response and throws if the
        ''' server reports a fault.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TTXws/Vklady/Logout", RequestNamespace:="http://tempuri.org/TTXws/Vklady", ResponseNamespace:="http://tempuri.org/TTXws/Vklady", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub Logout(ByVal USER As String, ByVal PASSWORD As String, ByVal MACHINE As String)
            ' The returned array is discarded because a Sub has no return value and no ByRef
            ' parameters to unpack.
            Me.Invoke("Logout", New Object() {USER, PASSWORD, MACHINE})
        End Sub
        
        Public Function BeginLogout(ByVal USER As String, ByVal PASSWORD As String, ByVal MACHINE As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Logout", New Object() {USER, PASSWORD, MACHINE}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' EndInvoke must still be called, even with nothing to return, to complete the call and to
        ''' observe a fault raised by the server.
        ''' </summary>
        Public Sub EndLogout(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' Sends the credentials together with a COMPANY and FIELD pair and returns the server's
        ''' Boolean answer; the four values are serialized in the order USER, PASSWORD, COMPANY,
        ''' FIELD.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TTXws/Vklady/RightsTest", RequestNamespace:="http://tempuri.org/TTXws/Vklady", ResponseNamespace:="http://tempuri.org/TTXws/Vklady", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RightsTest(ByVal USER As String, ByVal PASSWORD As String, ByVal COMPANY As String, ByVal FIELD As String) As Boolean
            Dim results() As Object = Me.Invoke("RightsTest", New Object() {USER, PASSWORD, COMPANY, FIELD})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginRightsTest(ByVal USER As String, ByVal PASSWORD As String, ByVal COMPANY As String, ByVal FIELD As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("RightsTest", New Object() {USER, PASSWORD, COMPANY, FIELD}, callback, asyncState)
        End Function
        
        Public Function EndRightsTest(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' The attribute on the return type declares the byte array as base64Binary. The server's
        ''' binary payload therefore arrives as base64 text in the XML, and the serializer decodes
        ''' it back into bytes before Invoke returns.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TTXws/Vklady/GetLayer", RequestNamespace:="http://tempuri.org/TTXws/Vklady", ResponseNamespace:="http://tempuri.org/TTXws/Vklady", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLayer(ByVal USER As String, ByVal PASSWORD As String, ByVal COMPANY As String, ByVal FIELD As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            Dim results() As Object = Me.Invoke("GetLayer", New Object() {USER, PASSWORD, COMPANY, FIELD})
            Return CType(results(0),Byte())
        End Function
        
        ''' <summary>
        ''' Takes the same four strings as GetLayer; the decoded bytes are available only from
        ''' EndGetLayer.
        ''' </summary>
        Public Function BeginGetLayer(ByVal USER As String, ByVal PASSWORD As String, ByVal COMPANY As String, ByVal FIELD As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetLayer", New Object() {USER, PASSWORD, COMPANY, FIELD}, callback, asyncState)
        End Function
        
        Public Function EndGetLayer(ByVal asyncResult As System.IAsyncResult) As Byte()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Byte())
        End Function
        
        ''' <summary>
        ''' FieldData is sent as base64 along with Width and Height. Because FieldData is ByRef, the
        ''' array the caller passed is replaced by the one the server sends back, so code that keeps
        ''' the original array reference will not see the returned bytes.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TTXws/Vklady/SetLayer", RequestNamespace:="http://tempuri.org/TTXws/Vklady", ResponseNamespace:="http://tempuri.org/TTXws/Vklady", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetLayer(ByVal USER As String, ByVal PASSWORD As String, ByVal COMPANY As String, ByVal FIELD As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByRef FieldData As Byte(), ByVal Width As Integer, ByVal Height As Integer) As String
            ' Width and Height are boxed into the Object array at positions five and six and
            ' serialized as integer elements after FieldData.
            Dim results() As Object = Me.Invoke("SetLayer", New Object() {USER, PASSWORD, COMPANY, FIELD, FieldData, Width, Height})
            ' FieldData is the only ByRef parameter, so index 1 is its returned value, while the
            ' String result stays at index 0.
            FieldData = CType(results(1),Byte())
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' FieldData is ByVal here, so the bytes are only sent; the array the server returns is
        ''' obtained from EndSetLayer.
        ''' </summary>
        Public Function BeginSetLayer(ByVal USER As String, ByVal PASSWORD As String, ByVal COMPANY As String, ByVal FIELD As String, ByVal FieldData() As Byte, ByVal Width As Integer, ByVal Height As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SetLayer", New Object() {USER, PASSWORD, COMPANY, FIELD, FieldData, Width, Height}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Restores the ByRef behaviour of SetLayer by writing results(1) into the caller's
        ''' FieldData before returning the String from index 0.
        ''' </summary>
        Public Function EndSetLayer(ByVal asyncResult As System.IAsyncResult, ByRef FieldData() As Byte) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            FieldData = CType(results(1),Byte())
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The response's repeated child elements are deserialized into a String array, whose
        ''' length is however many entries the server sends.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TTXws/Vklady/GetFields", RequestNamespace:="http://tempuri.org/TTXws/Vklady", ResponseNamespace:="http://tempuri.org/TTXws/Vklady", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFields(ByVal USER As String, ByVal PASSWORD As String, ByVal COMPANY As String) As String()
            Dim results() As Object = Me.Invoke("GetFields", New Object() {USER, PASSWORD, COMPANY})
            Return CType(results(0),String())
        End Function
        
        Public Function BeginGetFields(ByVal USER As String, ByVal PASSWORD As String, ByVal COMPANY As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetFields", New Object() {USER, PASSWORD, COMPANY}, callback, asyncState)
        End Function
        
        Public Function EndGetFields(ByVal asyncResult As System.IAsyncResult) As String()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String())
        End Function
        
        ''' <summary>
        ''' Takes only USER and PASSWORD; like GetFields, it returns a String array at index 0.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TTXws/Vklady/GetCompanies", RequestNamespace:="http://tempuri.org/TTXws/Vklady", ResponseNamespace:="http://tempuri.org/TTXws/Vklady", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCompanies(ByVal USER As String, ByVal PASSWORD As String) As String()
            Dim results() As Object = Me.Invoke("GetCompanies", New Object() {USER, PASSWORD})
            Return CType(results(0),String())
        End Function
        
        Public Function BeginGetCompanies(ByVal USER As String, ByVal PASSWORD As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetCompanies", New Object() {USER, PASSWORD}, callback, asyncState)
        End Function
        
        Public Function EndGetCompanies(ByVal asyncResult As System.IAsyncResult) As String()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String())
        End Function
        
        ''' <summary>
        ''' Uses the same base64Binary return encoding as GetLayer, so the caller receives decoded
        ''' bytes.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TTXws/Vklady/GetPrototypes", RequestNamespace:="http://tempuri.org/TTXws/Vklady", ResponseNamespace:="http://tempuri.org/TTXws/Vklady", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetPrototypes(ByVal USER As String, ByVal PASSWORD As String, ByVal COMPANY As String, ByVal FIELD As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            Dim results() As Object = Me.Invoke("GetPrototypes", New Object() {USER, PASSWORD, COMPANY, FIELD})
            Return CType(results(0),Byte())
        End Function
        
        Public Function BeginGetPrototypes(ByVal USER As String, ByVal PASSWORD As String, ByVal COMPANY As String, ByVal FIELD As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetPrototypes", New Object() {USER, PASSWORD, COMPANY, FIELD}, callback, asyncState)
        End Function
        
        Public Function EndGetPrototypes(ByVal asyncResult As System.IAsyncResult) As Byte()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Byte())
        End Function
        
        ''' <summary>
        ''' Returns the server's Boolean for the given company and field; a failed exchange raises
        ''' an exception rather than returning False.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TTXws/Vklady/CreateLayer", RequestNamespace:="http://tempuri.org/TTXws/Vklady", ResponseNamespace:="http://tempuri.org/TTXws/Vklady", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CreateLayer(ByVal USER As String, ByVal PASSWORD As String, ByVal COMPANY As String, ByVal FIELD As String) As Boolean
            Dim results() As Object = Me.Invoke("CreateLayer", New Object() {USER, PASSWORD, COMPANY, FIELD})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginCreateLayer(ByVal USER As String, ByVal PASSWORD As String, ByVal COMPANY As String, ByVal FIELD As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CreateLayer", New Object() {USER, PASSWORD, COMPANY, FIELD}, callback, asyncState)
        End Function
        
        Public Function EndCreateLayer(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Same four-string argument order and Boolean result as CreateLayer, differing only in the
        ''' operation name and SOAPAction.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TTXws/Vklady/DeleteLayer", RequestNamespace:="http://tempuri.org/TTXws/Vklady", ResponseNamespace:="http://tempuri.org/TTXws/Vklady", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeleteLayer(ByVal USER As String, ByVal PASSWORD As String, ByVal COMPANY As String, ByVal FIELD As String) As Boolean
            Dim results() As Object = Me.Invoke("DeleteLayer", New Object() {USER, PASSWORD, COMPANY, FIELD})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginDeleteLayer(ByVal USER As String, ByVal PASSWORD As String, ByVal COMPANY As String, ByVal FIELD As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DeleteLayer", New Object() {USER, PASSWORD, COMPANY, FIELD}, callback, asyncState)
        End Function
        
        Public Function EndDeleteLayer(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' The second and third parameters are OldPass and NewPass instead of PASSWORD. In the
        ''' wrapped request these names become the element names, so they must stay as written to
        ''' match what the service expects.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TTXws/Vklady/ChangePassword", RequestNamespace:="http://tempuri.org/TTXws/Vklady", ResponseNamespace:="http://tempuri.org/TTXws/Vklady", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ChangePassword(ByVal USER As String, ByVal OldPass As String, ByVal NewPass As String) As Boolean
            Dim results() As Object = Me.Invoke("ChangePassword", New Object() {USER, OldPass, NewPass})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginChangePassword(ByVal USER As String, ByVal OldPass As String, ByVal NewPass As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ChangePassword", New Object() {USER, OldPass, NewPass}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes a call started by BeginChangePassword and returns the Boolean at index 0 of
        ''' the results array.
        ''' </summary>
        Public Function EndChangePassword(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
    End Class
    
End Namespace
