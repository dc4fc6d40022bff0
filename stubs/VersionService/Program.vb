' Stand-in for the maker's version web service UltimaVersioneGARBETRO.asmx, asked by frmMDI at
' start-up through InvokeWebService. On 127.0.0.1 it serves the WSDL at ?wsdl (SOAP 1.2 binding,
' operation GetLatestVersion returning a string) and answers every call with the version given.
' Use: mono VersionService.exe <version> [port]
Imports System.IO
Imports System.Net
Imports System.Text

Module Program

    Sub Main(ByVal args() As String)
        Dim sVersione As String = args(0)
        Dim sPorta As String = If(args.Length > 1, args(1), "8083")
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & sPorta & "/")
        listener.Start()
        Console.WriteLine("VersionService: versione " & sVersione & " su porta " & sPorta)
        Do
            Dim ctx As HttpListenerContext = listener.GetContext()
            Dim sRisposta As String
            ' Every GET gets the WSDL, whatever its path or query. A real .asmx service gives the
            ' WSDL only for ?wsdl and answers other GETs with its HTML help page.
            If ctx.Request.HttpMethod = "GET" Then
                ctx.Response.ContentType = "text/xml; charset=utf-8"
                sRisposta = Wsdl("http://127.0.0.1:" & sPorta & ctx.Request.Url.AbsolutePath)
            Else
                ' The request body and SOAP action are never read. Any request that is not a GET
                ' gets this GetLatestVersion reply, whereas a real service dispatches on the
                ' operation asked for.
                ctx.Response.ContentType = "application/soap+xml; charset=utf-8"
                sRisposta = "<?xml version=""1.0"" encoding=""utf-8""?>" & _
                    "<soap12:Envelope xmlns:soap12=""http://www.w3.org/2003/05/soap-envelope""><soap12:Body>" & _
                    "<GetLatestVersionResponse xmlns=""http://tempuri.org/""><GetLatestVersionResult>" & sVersione & _
                    "</GetLatestVersionResult></GetLatestVersionResponse></soap12:Body></soap12:Envelope>"
            End If
            Dim buffer() As Byte = Encoding.UTF8.GetBytes(sRisposta)
            ctx.Response.ContentLength64 = buffer.Length
            ctx.Response.OutputStream.Write(buffer, 0, buffer.Length)
            ctx.Response.Close()
        Loop
    End Sub

    Private Function Wsdl(ByVal sIndirizzo As String) As String
        Return "<?xml version=""1.0"" encoding=""utf-8""?>" & _
        "<wsdl:definitions targetNamespace=""http://tempuri.org/"" xmlns:tns=""http://tempuri.org/"" xmlns:s=""http://www.w3.org/2001/XMLSchema"" " & _
        "xmlns:soap12=""http://schemas.xmlsoap.org/wsdl/soap12/"" xmlns:wsdl=""http://schemas.xmlsoap.org/wsdl/"">" & _
        "<wsdl:types><s:schema elementFormDefault=""qualified"" targetNamespace=""http://tempuri.org/"">" & _
        "<s:element name=""GetLatestVersion""><s:complexType /></s:element>" & _
        "<s:element name=""GetLatestVersionResponse""><s:complexType><s:sequence>" & _
        "<s:element minOccurs=""0"" maxOccurs=""1"" name=""GetLatestVersionResult"" type=""s:string"" />" & _
        "</s:sequence></s:complexType></s:element></s:schema></wsdl:types>" & _
        "<wsdl:message name=""GetLatestVersionSoapIn""><wsdl:part name=""parameters"" element=""tns:GetLatestVersion"" /></wsdl:message>" & _
        "<wsdl:message name=""GetLatestVersionSoapOut""><wsdl:part name=""parameters"" element=""tns:GetLatestVersionResponse"" /></wsdl:message>" & _
        "<wsdl:portType name=""UltimaVersioneGARBETROSoap""><wsdl:operation name=""GetLatestVersion"">" & _
        "<wsdl:input message=""tns:GetLatestVersionSoapIn"" /><wsdl:output message=""tns:GetLatestVersionSoapOut"" /></wsdl:operation></wsdl:portType>" & _
        "<wsdl:binding name=""UltimaVersioneGARBETROSoap12"" type=""tns:UltimaVersioneGARBETROSoap"">" & _
        "<soap12:binding transport=""http://schemas.xmlsoap.org/soap/http"" />" & _
        "<wsdl:operation name=""GetLatestVersion""><soap12:operation soapAction=""http://tempuri.org/GetLatestVersion"" style=""document"" />" & _
        "<wsdl:input><soap12:body use=""literal"" /></wsdl:input><wsdl:output><soap12:body use=""literal"" /></wsdl:output>" & _
        "</wsdl:operation></wsdl:binding>" & _
        "<wsdl:service name=""UltimaVersioneGARBETRO""><wsdl:port name=""UltimaVersioneGARBETROSoap12"" binding=""tns:UltimaVersioneGARBETROSoap12"">" & _
        "<soap12:address location=""" & sIndirizzo & """ /></wsdl:port></wsdl:service></wsdl:definitions>"
    End Function

End Module
