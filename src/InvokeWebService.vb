Friend Class InvokeWebService

    ''' <summary>
    ''' Downloads the WSDL at webServiceAsmxUrl + "?wsdl", generates a SOAP 1.2 client proxy in VB,
    ''' compiles it in memory and calls methodName by reflection. Any failure returns Nothing: an
    ''' exception, an import warning or a compile error. Every call downloads and compiles again.
    ''' </summary>
    <System.Security.Permissions.SecurityPermissionAttribute(System.Security.Permissions.SecurityAction.Demand, Unrestricted:=True)> _
    Friend Shared Function CallWebService(ByVal webServiceAsmxUrl As String, _
                                      ByVal serviceName As String, _
                                      ByVal methodName As String, _
                                      ByVal args() As Object, _
                                      Optional ByVal UserName As String = "", _
                                      Optional ByVal Password As String = "") As Object

        Try
            Dim client As New System.Net.WebClient

            '-- Se serve inserire le credenziali per il login
            If RTrim(UserName) <> "" Then
                ' Credentials are attached only when UserName is not blank after trimming trailing
                ' spaces. Otherwise the WSDL request goes out without them.
                client.Credentials = New System.Net.NetworkCredential(UserName, Password)
            End If

            '-- Scarica in streaming il contenuto Web service (la descrizione)
            Dim stream As System.IO.Stream = client.OpenRead(webServiceAsmxUrl + "?wsdl")

            '-- Crea e legge la descrizione del servizio
            Dim description As System.Web.Services.Description.ServiceDescription = _
               System.Web.Services.Description.ServiceDescription.Read(stream)
            stream.Close()
            client.Dispose()

            '-- Inizializza un ServiceDescriptionImporter
            Dim importer As System.Web.Services.Description.ServiceDescriptionImporter = _
               New System.Web.Services.Description.ServiceDescriptionImporter()

            '-- Aggiunge la descrizione del servizio all'ServiceDescriptionImporter
            importer.ProtocolName = "Soap12"
            importer.AddServiceDescription(description, Nothing, Nothing)
            importer.Style = System.Web.Services.Description.ServiceDescriptionImportStyle.Client
            importer.CodeGenerationOptions = System.Xml.Serialization.CodeGenerationOptions.GenerateProperties


            '-- Genera un proxy client
            Dim nsp As New System.CodeDom.CodeNamespace
            Dim unit As New System.CodeDom.CodeCompileUnit
            unit.Namespaces.Add(nsp)
            ' Import must run after the description is added and the options are set. Any nonzero
            ' warning flag skips compilation and returns Nothing.
            Dim warning As System.Web.Services.Description.ServiceDescriptionImportWarnings = importer.Import(nsp, unit)

            '-- Verifica che non ci siano stati errori durante la creazione dell'Proxy
            If warning = 0 Then

                '-- Crea il compilatore
                Dim provider As System.CodeDom.Compiler.CodeDomProvider = System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB")


                '-- File richiesti  per la compilazione
                Dim references() As String = {"System.dll", "System.Web.Services.dll", "System.Web.dll", "System.Xml.dll", "System.Data.dll"}

                '-- Param
                Dim param As New System.CodeDom.Compiler.CompilerParameters(references)

                '-- Esegue la compilazione
                Dim results As System.CodeDom.Compiler.CompilerResults = _
                   provider.CompileAssemblyFromDom(param, unit)

                '-- Verifica che non ci siano errori nella compilazione
                If results.Errors.Count > 0 Then
                    Return Nothing

                End If

                '-- Crea l'istanza del servizio Web
                Dim service As Object = results.CompiledAssembly.CreateInstance(serviceName)


                '-- Trova il metodo che chiama il servizio web
                Dim info As System.Reflection.MethodInfo = _
                   service.GetType().GetMethod(methodName)


                '-- Richiama il servizio Web
                Return info.Invoke(service, args)
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Class
