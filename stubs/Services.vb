' Stand-in for the two SOAP services that ARES calls and that can't be reached from here: the Czech
' tax administration's rozhraniCRPDPH (getStatusNespolehlivyPlatce) and the EU's VIES checkVatService
' (checkVatApprox). It answers on 127.0.0.1, at the port given on its command line (8731 by default),
' from the made-up payers and traders of Services.xml.
Module Services
    Private ReadOnly g_Adis As XNamespace = "http://adis.mfcr.cz/rozhraniCRPDPH/"
    Private ReadOnly g_Vies As XNamespace = "urn:ec.europa.eu:taxud:vies:services:checkVat:types"

    Sub Main(ByVal p_Args() As String)
        Dim l_Data As XElement = XElement.Load(AppDomain.CurrentDomain.BaseDirectory & "Services.xml")
        Dim l_Listener As New Net.HttpListener
        l_Listener.Prefixes.Add("http://127.0.0.1:" & If(p_Args.Length > 0, p_Args(0), "8731") & "/")
        l_Listener.Start()
        Console.WriteLine("Listening on " & l_Listener.Prefixes.First())
        Do
            Dim l_Context As Net.HttpListenerContext = l_Listener.GetContext()
            ' Envelope, then Body (its last child, after any Header), then the request itself.
            Dim l_Request As XElement = XElement.Load(l_Context.Request.InputStream).Elements().Last().Elements().First()
            Dim l_Answer As XElement
            If l_Request.Name = g_Adis + "StatusNespolehlivyPlatceRequest" Then
                l_Answer = Payers(l_Request, l_Data)
            Else
                l_Answer = Trader(l_Request, l_Data)
            End If
            l_Context.Response.ContentType = "text/xml; charset=utf-8"
            Using l_Out As New IO.StreamWriter(l_Context.Response.OutputStream)
                l_Out.Write(<s:Envelope xmlns:s="http://schemas.xmlsoap.org/soap/envelope/"><s:Body><%= l_Answer %></s:Body></s:Envelope>)
            End Using
        Loop
    End Sub

    ' One statusPlatceDPH for each dic asked, in the order asked; NENALEZEN for one the data lacks.
    Private Function Payers(ByVal p_Request As XElement, ByVal p_Data As XElement) As XElement
        Return <StatusNespolehlivyPlatceResponse xmlns="http://adis.mfcr.cz/rozhraniCRPDPH/">
                   <status odpovedGenerovana=<%= Today.ToString("yyyy-MM-dd") %> statusCode="0" statusText="OK"/>
                   <%= From l_Dic In p_Request.Elements(g_Adis + "dic")
                       Select If(p_Data.Elements(g_Adis + "statusPlatceDPH").FirstOrDefault(Function(l_Payer) l_Payer.@dic = l_Dic.Value),
                                 <statusPlatceDPH xmlns="http://adis.mfcr.cz/rozhraniCRPDPH/" dic=<%= l_Dic.Value %> nespolehlivyPlatce="NENALEZEN"/>) %>
               </StatusNespolehlivyPlatceResponse>
    End Function

    ' Valid, with the trader's name and address, for a country and number that the data holds.
    Private Function Trader(ByVal p_Request As XElement, ByVal p_Data As XElement) As XElement
        Dim l_Country As String = p_Request.Element(g_Vies + "countryCode").Value
        Dim l_Number As String = p_Request.Element(g_Vies + "vatNumber").Value
        Dim l_Trader As XElement = p_Data.Elements(g_Vies + "trader").FirstOrDefault(Function(l_Known) l_Known.@countryCode = l_Country AndAlso l_Known.@vatNumber = l_Number)
        Return <checkVatApproxResponse xmlns="urn:ec.europa.eu:taxud:vies:services:checkVat:types">
                   <countryCode><%= l_Country %></countryCode>
                   <vatNumber><%= l_Number %></vatNumber>
                   <requestDate><%= Today.ToString("yyyy-MM-dd") %></requestDate>
                   <valid><%= l_Trader IsNot Nothing %></valid>
                   <%= If(l_Trader Is Nothing, Nothing, l_Trader.Elements()) %>
               </checkVatApproxResponse>
    End Function
End Module
