' Stand-in per il motore HTML del WebBrowser WinForms di Mono (mono-webkit), che Debian non ha.
' Mono.WebBrowser.Manager lo carica con MONO_BROWSER_ENGINE=webkit: assembly "mono-webkit" accanto
' al programma, Assembly.CreateInstance("Mono.WebKit.WebBrowser") convertito in IWebBrowser.
' WebBrowser.DocumentText legge e scrive IWebBrowser.Document.DocumentElement.OuterHTML: il motore
' conserva l'HTML ricevuto e lo restituisce, e non disegna nulla.
' VB non può dichiarare eventi con un delegato che restituisce un valore (IWebBrowser.CreateNewWindow),
' quindi non può scrivere "Implements IWebBrowser": la classe è creata come proxy trasparente
' (ProxyAttribute) che si dichiara convertibile in ogni interfaccia e risponde da Invoke. Ogni
' interfaccia chiesta (documento, elemento radice, navigazione, ...) è lo stesso oggetto; gli altri
' membri restituiscono il valore predefinito del loro tipo.
Imports System.Reflection
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Remoting.Proxies

Namespace Mono.WebKit

    <Motore()>
    Public Class WebBrowser
        Inherits ContextBoundObject
    End Class

    <AttributeUsage(AttributeTargets.Class)>
    Public Class MotoreAttribute
        Inherits ProxyAttribute

        Public Overrides Function CreateInstance(ByVal serverType As Type) As MarshalByRefObject
            Return New Motore().GetTransparentProxy()
        End Function
    End Class

    Public Class Motore
        Inherits RealProxy
        Implements IRemotingTypeInfo

        Private sHtml As String = ""

        ' Proxy di un tipo non ContextBound: Mono non tenta mai la chiamata diretta a un oggetto che
        ' non c'è (lo farebbe nel thread del finalizzatore, all'uscita).
        Public Sub New()
            MyBase.New(GetType(MarshalByRefObject))
        End Sub

        Public Function CanCastTo(ByVal fromType As Type, ByVal o As Object) As Boolean Implements IRemotingTypeInfo.CanCastTo
            Return True
        End Function

        Public Property TypeName As String Implements IRemotingTypeInfo.TypeName

        Public Overrides Function Invoke(ByVal msg As IMessage) As IMessage
            ' La prima chiamata è il costruttore di WebBrowser.
            If TypeOf msg Is Activation.IConstructionCallMessage Then Return Services.EnterpriseServicesHelper.CreateConstructionReturnMessage(msg, GetTransparentProxy())
            Dim Chiamata As IMethodCallMessage = msg
            Dim Risultato As Object = Nothing
            Select Case Chiamata.MethodName
                Case "get_OuterHTML"
                    Risultato = sHtml
                Case "set_OuterHTML"
                    sHtml = Chiamata.Args(0)
                Case "Load", "get_Initialized"
                    Risultato = True
                Case Else
                    Dim Tipo As Type = CType(Chiamata.MethodBase, MethodInfo).ReturnType
                    If Tipo.IsInterface Then
                        Risultato = GetTransparentProxy()
                    ElseIf Tipo.IsValueType AndAlso Tipo IsNot GetType(Void) Then
                        Risultato = Activator.CreateInstance(Tipo)
                    End If
            End Select
            Return New ReturnMessage(Risultato, Nothing, 0, Chiamata.LogicalCallContext, Chiamata)
        End Function
    End Class

End Namespace
