Option Strict On
Option Explicit On


Namespace VATCheck
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="checkVatBinding", [Namespace]:="urn:ec.europa.eu:taxud:vies:services:checkVat")>  _
    Partial Public Class checkVatService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        '''<remarks/>
        Public Sub New()
            ' Runs the SOAP client base constructor, which must finish before the endpoint URL
            ' below can be assigned.
            MyBase.New
            ' Each new instance takes its endpoint from the application's default settings, so a
            ' change to that setting moves all later instances; assigning Url on one instance
            ' afterwards redirects only that instance.
            Me.Url = Global.ARES.My.MySettings.Default.ARES_VATCheck_checkVatService
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="urn:ec.europa.eu:taxud:vies:services:checkVat:types", ResponseNamespace:="urn:ec.europa.eu:taxud:vies:services:checkVat:types", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function checkVatApprox(ByRef countryCode As String, ByRef vatNumber As String, ByRef traderName As String, ByRef traderCompanyType As String, ByRef traderStreet As String, ByRef traderPostcode As String, ByRef traderCity As String, ByVal requesterCountryCode As String, ByVal requesterVatNumber As String, <System.Runtime.InteropServices.OutAttribute()> ByRef valid As Boolean, <System.Runtime.InteropServices.OutAttribute()> ByRef traderAddress As String, <System.Runtime.InteropServices.OutAttribute()> ByRef traderNameMatch As matchCode, <System.Runtime.InteropServices.OutAttribute(), System.Xml.Serialization.XmlIgnoreAttribute()> ByRef traderNameMatchSpecified As Boolean, <System.Runtime.InteropServices.OutAttribute()> ByRef traderCompanyTypeMatch As matchCode, <System.Runtime.InteropServices.OutAttribute(), System.Xml.Serialization.XmlIgnoreAttribute()> ByRef traderCompanyTypeMatchSpecified As Boolean, <System.Runtime.InteropServices.OutAttribute()> ByRef traderStreetMatch As matchCode, <System.Runtime.InteropServices.OutAttribute(), System.Xml.Serialization.XmlIgnoreAttribute()> ByRef traderStreetMatchSpecified As Boolean, <System.Runtime.InteropServices.OutAttribute()> ByRef traderPostcodeMatch As matchCode, <System.Runtime.InteropServices.OutAttribute(), System.Xml.Serialization.XmlIgnoreAttribute()> ByRef traderPostcodeMatchSpecified As Boolean, <System.Runtime.InteropServices.OutAttribute()> ByRef traderCityMatch As matchCode, <System.Runtime.InteropServices.OutAttribute(), System.Xml.Serialization.XmlIgnoreAttribute()> ByRef traderCityMatchSpecified As Boolean, <System.Runtime.InteropServices.OutAttribute()> ByRef requestIdentifier As String) As <System.Xml.Serialization.XmlElementAttribute("requestDate", DataType:="date")> Date
            ' Only the nine input values are sent, in parameter order. The two requester values
            ' are ByVal, so they are sent but never written back. With the wrapped literal style,
            ' the returned array holds the return value in slot 0 and then every ByRef parameter
            ' in declaration order, so reordering or adding parameters shifts every index below.
            ' Invoke throws on a SOAP fault or transport error, and then none of the ByRef
            ' arguments are changed.
            Dim results() As Object = Me.Invoke("checkVatApprox", New Object() {countryCode, vatNumber, traderName, traderCompanyType, traderStreet, traderPostcode, traderCity, requesterCountryCode, requesterVatNumber})
            ' Slots 1 to 7 overwrite the caller's seven trader input variables with the values the
            ' service echoes back, so after the call they hold the response's text rather than
            ' what was sent.
            countryCode = CType(results(1),String)
            vatNumber = CType(results(2),String)
            traderName = CType(results(3),String)
            traderCompanyType = CType(results(4),String)
            traderStreet = CType(results(5),String)
            traderPostcode = CType(results(6),String)
            traderCity = CType(results(7),String)
            ' Slot 8 is valid. The two ByVal requester parameters take no slot, which is why valid
            ' sits directly after traderCity at slot 7.
            valid = CType(results(8),Boolean)
            traderAddress = CType(results(9),String)
            ' Each of the five match results is followed by its Specified flag in the next slot,
            ' giving pairs at slots 10 and 11, 12 and 13, 14 and 15, 16 and 17, and 18 and 19.
            ' When a flag is False the element was absent, and the matching matchCode value
            ' carries no meaning, so check the flag before reading it.
            traderNameMatch = CType(results(10),matchCode)
            traderNameMatchSpecified = CType(results(11),Boolean)
            traderCompanyTypeMatch = CType(results(12),matchCode)
            traderCompanyTypeMatchSpecified = CType(results(13),Boolean)
            traderStreetMatch = CType(results(14),matchCode)
            traderStreetMatchSpecified = CType(results(15),Boolean)
            traderPostcodeMatch = CType(results(16),matchCode)
            traderPostcodeMatchSpecified = CType(results(17),Boolean)
            traderCityMatch = CType(results(18),matchCode)
            traderCityMatchSpecified = CType(results(19),Boolean)
            ' Slot 20, the final ByRef parameter, holds the identifier the service returns for
            ' this request.
            requestIdentifier = CType(results(20),String)
            ' The return value in slot 0 is the response's requestDate, read as an XML date, so it
            ' carries a calendar date with no meaningful time of day.
            Return CType(results(0),Date)
        End Function
    End Class
    
    ''' <summary>
    ''' The service sends these codes as the text "1" or "2", which map to Item1 and Item2. Any
    ''' other value, or a different XML namespace, makes XmlSerializer fail on the response.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:ec.europa.eu:taxud:vies:services:checkVat:types")>  _
    Public Enum matchCode
        
        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("1")>  _
        Item1
        
        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("2")>  _
        Item2
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>  _
    Public Delegate Sub checkVatCompletedEventHandler(ByVal sender As Object, ByVal e As checkVatCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>  _
    Public Delegate Sub checkVatApproxCompletedEventHandler(ByVal sender As Object, ByVal e As checkVatApproxCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>  _
    Partial Public Class checkVatCompletedEventArgs
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>  _
    Partial Public Class checkVatApproxCompletedEventArgs
    End Class
    
End Namespace
