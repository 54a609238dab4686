Option Strict On
Option Explicit On


Namespace ARES
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="rozhraniCRPDPHSOAP", [Namespace]:="http://adis.mfcr.cz/rozhraniCRPDPH/")>  _
    Partial Public Class rozhraniCRPDPH
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            Me.Url = Global.ARES.My.MySettings.Default.ARES_ARES_rozhraniCRPDPH
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("getStatusNespolehlivyPlatce", RequestElementName:="StatusNespolehlivyPlatceRequest", RequestNamespace:="http://adis.mfcr.cz/rozhraniCRPDPH/", ResponseElementName:="StatusNespolehlivyPlatceResponse", ResponseNamespace:="http://adis.mfcr.cz/rozhraniCRPDPH/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getStatusNespolehlivyPlatce(<System.Xml.Serialization.XmlElementAttribute("dic")> ByVal dic() As String, <System.Runtime.InteropServices.OutAttribute(), System.Xml.Serialization.XmlElementAttribute("statusPlatceDPH")> ByRef statusPlatceDPH() As InformaceOPlatciType) As <System.Xml.Serialization.XmlElementAttribute("status")> StatusType
            ' Invoke wraps the dic array as repeated dic elements inside
            ' StatusNespolehlivyPlatceRequest, posts it to Url and returns the deserialized
            ' response parts in declaration order: index 0 is status and index 1 is the
            ' statusPlatceDPH array. A SOAP fault from the service surfaces as a SoapException,
            ' and an unreachable host as a WebException, rather than as a return value.
            Dim results() As Object = Me.Invoke("getStatusNespolehlivyPlatce", New Object() {dic})
            ' Each array element carries zverejneneUcty, whose Item is a StandardniUcetType or a
            ' NestandardniUcetType depending on the XML element name. Under the XmlSerializer
            ' Specified pattern, datumZverejneniUkonceni counts only when
            ' datumZverejneniUkonceniSpecified is True. For example, asking {"CZ12345678",
            ' "CZ11111111"} of the Services.xml data yields two elements in that order, and the
            ' second has nespolehlivyPlatce = NENALEZEN.
            statusPlatceDPH = CType(results(1),InformaceOPlatciType())
            ' Only the status element comes back as the function result; the per-payer details
            ' reach the caller solely through the ByRef statusPlatceDPH parameter, so callers must
            ' read that array after the call.
            Return CType(results(0),StatusType)
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://adis.mfcr.cz/rozhraniCRPDPH/")>  _
    Partial Public Class StatusType
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://adis.mfcr.cz/rozhraniCRPDPH/")>  _
    Partial Public Class InformaceOPlatciType
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("ucet", IsNullable:=false)>  _
        Public zverejneneUcty() As ZverejnenyUcetType
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public dic As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public nespolehlivyPlatce As NespolehlivyPlatceType
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="date")>  _
        Public datumZverejneniNespolehlivosti As Date
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://adis.mfcr.cz/rozhraniCRPDPH/")>  _
    Partial Public Class ZverejnenyUcetType
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("nestandardniUcet", GetType(NestandardniUcetType)),  _
         System.Xml.Serialization.XmlElementAttribute("standardniUcet", GetType(StandardniUcetType))>  _
        Public Item As Object
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="date")>  _
        Public datumZverejneniUkonceni As Date
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public datumZverejneniUkonceniSpecified As Boolean
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://adis.mfcr.cz/rozhraniCRPDPH/")>  _
    Partial Public Class StandardniUcetType
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public predcisli As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public cislo As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public kodBanky As String
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://adis.mfcr.cz/rozhraniCRPDPH/")>  _
    Partial Public Class NestandardniUcetType
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public cislo As String
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://adis.mfcr.cz/rozhraniCRPDPH/")>  _
    Public Enum NespolehlivyPlatceType
        
        '''<remarks/>
        ANO
        
        '''<remarks/>
        NE
        
        '''<remarks/>
        NENALEZEN
    End Enum
End Namespace
