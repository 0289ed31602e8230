' Calls a remote SOAP web service through one client class that exposes each remote operation in a
' blocking form and in an event-based asynchronous form. A blocking method passes the operation
' name and an ordered argument array to the base class's Invoke, then converts the first element
' of the returned array to its declared type. An asynchronous method passes the same data to
' InvokeAsync together with a per-operation callback, and that callback later raises the matching
' Completed event. The constructor reads the endpoint URL from application settings. The shadowed
' Url and UseDefaultCredentials properties share one private flag, which decides whether moving
' away from a localhost endpoint switches default credentials back off. Option Strict Off allows
' implicit narrowing in this file, but every typed result is still converted with an explicit
' CType.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Bradabex.Rotinas.R707ws
    
    ''' <summary>
    ''' The binding name and namespace here, together with each method's SOAP action and namespaces,
    ''' tell the base class how to build and read every envelope, so they must match what the
    ''' service expects. DebuggerStepThrough makes the debugger step over these members instead of
    ''' into them. DesignerCategory code makes the designer open the class as plain code rather than
    ''' as a visual component surface.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="Rotina707WsSoap", [Namespace]:="http://tempuri.org/lsys/rotina707ws")>  _
    Public Class Rotina707Ws
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each callback field in this list belongs to exactly one remote operation. It stays
        ''' Nothing until that operation's first asynchronous call creates it, and that same
        ''' delegate is then reused by every later asynchronous call of that operation on this
        ''' instance.
        ''' </summary>
        Private ExecutaFuncaoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ExecutaOperacaoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LogonUserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LogonUser2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private LogoffUserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RetornaSenhaAdminMesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SistemaCodOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ModuloCodOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RotinaCodOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DireitoCodOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SistemaModoManutencaoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private EmpresaCodOperationCompleted As System.Threading.SendOrPostCallback
        
        Private EmpresaContratoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private EmpresaNomeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UsuarioCodOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UsuarioNomeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UsuarioSobrenomeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UsuarioLoginOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UsuarioEstabPadraoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UsuarioClienteCodOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GrupoUsuarioCodOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GrupoUsuarioNomeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DateFullOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DateZoneOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DateUtcOffsetOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DataUtilOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ParametroEmpresaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ParametroEstabelecimentoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ParametroUsuarioOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ParametroUsuarioEspecificoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ConectadoOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' This is the last field of the per-operation callback list, and it follows the same lazy
        ''' creation rule as the fields above it.
        ''' </summary>
        Private SessionIDOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' This flag is False only while UseDefaultCredentials was switched on by the constructor
        ''' for a localhost URL. Only in that state does the Url setter turn credentials off again
        ''' when the endpoint moves elsewhere. Every other path leaves the flag True.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Points the client at the endpoint URL stored in application settings and decides up
        ''' front whether default credentials are switched on automatically.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Assigns through the shadowed Url setter, not MyBase.Url. The flag is still False at
            ' this point, and the setter only touches credentials when the URL being replaced is
            ' already a localhost one.
            Me.Url = My.MySettings.Default.Bradabex_Servicos_GerenciadorIndustrial_Core_Bradabex_Rotinas_R707ws_Rotina707ws
            ' IsLocalFileSystemWebService returns True only when the host is localhost and the
            ' port is 1024 or higher. For example, a settings URL on localhost port 8080 takes
            ' this branch, while localhost port 80 goes to the Else branch.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Assigning through the shadowed property also sets the flag to True as a side
                ' effect, and the next line undoes that.
                Me.UseDefaultCredentials = true
                ' This reset must come after the assignment above. If the order were swapped, the
                ' flag would stay True, and a later move to a remote Url would keep sending the
                ' process's default credentials.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local starting URL is treated like an explicit choice, so the Url setter
                ' will not change credentials on its own for this instance.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Hides the base Url so that an endpoint change can undo credentials the constructor
        ''' switched on. Because this uses Shadows rather than Overrides, code that holds this
        ''' object through a base-class variable reaches the base property directly and skips this
        ''' logic.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                ' Reads straight from the base class; no copy of the URL is kept in this class.
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the current URL is localhost, credentials were
                ' switched on only automatically, and the new URL is not localhost. Example: a
                ' client built on localhost port 8080 whose Url is then set to a remote host has
                ' credentials turned off. If the caller had set UseDefaultCredentials itself, the
                ' value would stay as chosen. AndAlso short-circuits, so the new value is parsed
                ' only when the first two conditions are True.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the flag stays False. Going through the
                    ' shadowed setter here would mark the change as explicit and block later
                    ' automatic adjustments.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The URL is stored only after the check, because the check must read the previous
                ' value from MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Hides the base property so that any assignment from outside code is remembered as an
        ''' explicit choice.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' The base value is written first and the flag afterwards. A getter call between
                ' the two steps would still see a consistent credential value.
                MyBase.UseDefaultCredentials = value
                ' Apart from the constructor, nothing in this class sets the flag back to False.
                ' After any caller assignment, the Url setter therefore leaves credentials alone
                ' for the rest of this instance's life.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Each Completed event belongs to the same-named operation and is raised once per finished
        ''' asynchronous call of that operation, but only when a handler is attached. Its event args
        ''' carry the raw results along with Error, Cancelled and the caller's userState.
        ''' </summary>
        Public Event ExecutaFuncaoCompleted As ExecutaFuncaoCompletedEventHandler
        
        Public Event ExecutaOperacaoCompleted As ExecutaOperacaoCompletedEventHandler
        
        Public Event LogonUserCompleted As LogonUserCompletedEventHandler
        
        Public Event LogonUser2Completed As LogonUser2CompletedEventHandler
        
        Public Event LogoffUserCompleted As LogoffUserCompletedEventHandler
        
        Public Event RetornaSenhaAdminMesCompleted As RetornaSenhaAdminMesCompletedEventHandler
        
        Public Event SistemaCodCompleted As SistemaCodCompletedEventHandler
        
        Public Event ModuloCodCompleted As ModuloCodCompletedEventHandler
        
        Public Event RotinaCodCompleted As RotinaCodCompletedEventHandler
        
        Public Event DireitoCodCompleted As DireitoCodCompletedEventHandler
        
        Public Event SistemaModoManutencaoCompleted As SistemaModoManutencaoCompletedEventHandler
        
        Public Event EmpresaCodCompleted As EmpresaCodCompletedEventHandler
        
        Public Event EmpresaContratoCompleted As EmpresaContratoCompletedEventHandler
        
        Public Event EmpresaNomeCompleted As EmpresaNomeCompletedEventHandler
        
        Public Event UsuarioCodCompleted As UsuarioCodCompletedEventHandler
        
        Public Event UsuarioNomeCompleted As UsuarioNomeCompletedEventHandler
        
        Public Event UsuarioSobrenomeCompleted As UsuarioSobrenomeCompletedEventHandler
        
        Public Event UsuarioLoginCompleted As UsuarioLoginCompletedEventHandler
        
        Public Event UsuarioEstabPadraoCompleted As UsuarioEstabPadraoCompletedEventHandler
        
        Public Event UsuarioClienteCodCompleted As UsuarioClienteCodCompletedEventHandler
        
        Public Event GrupoUsuarioCodCompleted As GrupoUsuarioCodCompletedEventHandler
        
        Public Event GrupoUsuarioNomeCompleted As GrupoUsuarioNomeCompletedEventHandler
        
        Public Event DateCompleted As DateCompletedEventHandler
        
        Public Event DateFullCompleted As DateFullCompletedEventHandler
        
        Public Event DateZoneCompleted As DateZoneCompletedEventHandler
        
        Public Event DateUtcOffsetCompleted As DateUtcOffsetCompletedEventHandler
        
        Public Event DataUtilCompleted As DataUtilCompletedEventHandler
        
        Public Event ParametroEmpresaCompleted As ParametroEmpresaCompletedEventHandler
        
        Public Event ParametroEstabelecimentoCompleted As ParametroEstabelecimentoCompletedEventHandler
        
        Public Event ParametroUsuarioCompleted As ParametroUsuarioCompletedEventHandler
        
        Public Event ParametroUsuarioEspecificoCompleted As ParametroUsuarioEspecificoCompletedEventHandler
        
        Public Event ConectadoCompleted As ConectadoCompletedEventHandler
        
        ''' <summary>
        ''' This is the last of the Completed events. Like the others, it is raised only from its
        ''' private OnSessionIDOperationCompleted handler.
        ''' </summary>
        Public Event SessionIDCompleted As SessionIDCompletedEventHandler
        
        ''' <summary>
        ''' Sends ExecutaFuncao and blocks the calling thread until the reply arrives. The SOAP
        ''' action, request and response namespaces, literal use and wrapped style in this attribute
        ''' decide the envelope's shape, so changing them without matching the service breaks the
        ''' call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/ExecutaFuncao", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ExecutaFuncao(ByVal empresa As Integer, ByVal estabelecimento As Integer, ByVal funcao As Integer, ByVal acesso As Integer, ByVal verificacao As Integer, ByVal dados As String) As String
            ' The array order must follow the declared parameter order, because the base class
            ' maps its elements to this method's parameters by position. A SOAP fault from the
            ' service surfaces here as a SoapException rather than as a return value.
            Dim results() As Object = Me.Invoke("ExecutaFuncao", New Object() {empresa, estabelecimento, funcao, acesso, verificacao, dados})
            ' The first element of the result array holds the operation's return value. A nil
            ' string in the reply comes back as Nothing.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Convenience overload that starts the call with Nothing as userState. Every call started
        ''' this way looks the same to the Completed handler.
        ''' </summary>
        Public Overloads Sub ExecutaFuncaoAsync(ByVal empresa As Integer, ByVal estabelecimento As Integer, ByVal funcao As Integer, ByVal acesso As Integer, ByVal verificacao As Integer, ByVal dados As String)
            Me.ExecutaFuncaoAsync(empresa, estabelecimento, funcao, acesso, verificacao, dados, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts ExecutaFuncao without blocking. The outcome, including any error, arrives only
        ''' through ExecutaFuncaoCompleted, so attach a handler before calling or the result is
        ''' silently dropped.
        ''' </summary>
        Public Overloads Sub ExecutaFuncaoAsync(ByVal empresa As Integer, ByVal estabelecimento As Integer, ByVal funcao As Integer, ByVal acesso As Integer, ByVal verificacao As Integer, ByVal dados As String, ByVal userState As Object)
            ' Creates the completion delegate on first use and keeps it in the field, so later
            ' calls reuse one delegate instead of allocating a new one each time.
            If (Me.ExecutaFuncaoOperationCompleted Is Nothing) Then
                Me.ExecutaFuncaoOperationCompleted = AddressOf Me.OnExecutaFuncaoOperationCompleted
            End If
            ' The base class sends the request and later invokes the callback with an
            ' InvokeCompletedEventArgs. userState reaches the event unchanged and is also the
            ' value CancelAsync uses to identify this particular call.
            Me.InvokeAsync("ExecutaFuncao", New Object() {empresa, estabelecimento, funcao, acesso, verificacao, dados}, Me.ExecutaFuncaoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when the asynchronous call ends, on the synchronization context captured when it
        ''' started (the UI thread in a forms application), and converts the loosely typed argument
        ''' into the typed event.
        ''' </summary>
        Private Sub OnExecutaFuncaoOperationCompleted(ByVal arg As Object)
            ' ExecutaFuncaoCompletedEvent is the hidden delegate field the language creates behind
            ' the event. Testing it first avoids building event args when no handler is attached.
            If (Not (Me.ExecutaFuncaoCompletedEvent) Is Nothing) Then
                ' The argument arrives typed as Object because SendOrPostCallback takes Object.
                ' The cast recovers the InvokeCompletedEventArgs the base class hands over.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are forwarded exactly as received.
                ' Handlers read the return value from the typed args, which wrap the raw Results
                ' array.
                RaiseEvent ExecutaFuncaoCompleted(Me, New ExecutaFuncaoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' ExecutaOperacao takes the same values as ExecutaFuncao plus an operacao value placed
        ''' third, and returns the service's string reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/ExecutaOperacao", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ExecutaOperacao(ByVal empresa As Integer, ByVal estabelecimento As Integer, ByVal operacao As Integer, ByVal funcao As Integer, ByVal acesso As Integer, ByVal verificacao As Integer, ByVal dados As String) As String
            ' Seven values in declared order. Moving operacao to another slot would shift every
            ' later value onto the wrong request element without any compile-time warning.
            Dim results() As Object = Me.Invoke("ExecutaOperacao", New Object() {empresa, estabelecimento, operacao, funcao, acesso, verificacao, dados})
            ' A nil string in the reply yields Nothing, so callers must test for Nothing before
            ' using the string.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Starts the call without a userState, so the Completed handler receives Nothing in
        ''' UserState.
        ''' </summary>
        Public Overloads Sub ExecutaOperacaoAsync(ByVal empresa As Integer, ByVal estabelecimento As Integer, ByVal operacao As Integer, ByVal funcao As Integer, ByVal acesso As Integer, ByVal verificacao As Integer, ByVal dados As String)
            Me.ExecutaOperacaoAsync(empresa, estabelecimento, operacao, funcao, acesso, verificacao, dados, Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form of ExecutaOperacao. The string reply or the error comes back only
        ''' through ExecutaOperacaoCompleted.
        ''' </summary>
        Public Overloads Sub ExecutaOperacaoAsync(ByVal empresa As Integer, ByVal estabelecimento As Integer, ByVal operacao As Integer, ByVal funcao As Integer, ByVal acesso As Integer, ByVal verificacao As Integer, ByVal dados As String, ByVal userState As Object)
            ' The delegate is built once per instance and reused for every later ExecutaOperacao
            ' call.
            If (Me.ExecutaOperacaoOperationCompleted Is Nothing) Then
                Me.ExecutaOperacaoOperationCompleted = AddressOf Me.OnExecutaOperacaoOperationCompleted
            End If
            ' Uses the same argument order as the blocking form. Both paths must be changed
            ' together if the service's parameters change.
            Me.InvokeAsync("ExecutaOperacao", New Object() {empresa, estabelecimento, operacao, funcao, acesso, verificacao, dados}, Me.ExecutaOperacaoOperationCompleted, userState)
        End Sub
        
        Private Sub OnExecutaOperacaoOperationCompleted(ByVal arg As Object)
            ' Skips all work when no handler is subscribed, so an unobserved failure leaves no
            ' trace.
            If (Not (Me.ExecutaOperacaoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The typed args keep Error and Cancelled apart from the result, so a handler can
                ' tell a failed call from a successful one.
                RaiseEvent ExecutaOperacaoCompleted(Me, New ExecutaOperacaoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends a user name and password bytes. The XmlElement attribute marks Password as
        ''' base64Binary, so the array travels as Base64 text in the request rather than as a list
        ''' of numbers.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/LogonUser", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LogonUser(ByVal User As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal Password() As Byte) As Boolean
            ' User and Password are passed on exactly as given, with no checks in this method; a
            ' Nothing value is handed to the serializer unchanged.
            Dim results() As Object = Me.Invoke("LogonUser", New Object() {User, Password})
            ' CType unboxes the Boolean reply. A nil result would convert to False, which looks
            ' the same as a reply of False.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Overload without userState, for callers that start at most one logon at a time and need
        ''' no per-call token.
        ''' </summary>
        Public Overloads Sub LogonUserAsync(ByVal User As String, ByVal Password() As Byte)
            Me.LogonUserAsync(User, Password, Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking logon. The Base64 encoding of Password applies here too, because
        ''' InvokeAsync reads the same attributes as Invoke.
        ''' </summary>
        Public Overloads Sub LogonUserAsync(ByVal User As String, ByVal Password() As Byte, ByVal userState As Object)
            If (Me.LogonUserOperationCompleted Is Nothing) Then
                Me.LogonUserOperationCompleted = AddressOf Me.OnLogonUserOperationCompleted
            End If
            ' The request is assembled from the same two values as the blocking form; only the
            ' completion path differs.
            Me.InvokeAsync("LogonUser", New Object() {User, Password}, Me.LogonUserOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the finished logon to LogonUserCompleted, and only when a handler is listening.
        ''' </summary>
        Private Sub OnLogonUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.LogonUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error carries a SoapException or a transport failure, kept separate from the
                ' Boolean result inside Results.
                RaiseEvent LogonUserCompleted(Me, New LogonUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Like LogonUser, but it also sends the RetornaException flag and returns a string array
        ''' instead of a Boolean. The flag is forwarded without interpretation in this method.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/LogonUser2", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LogonUser2(ByVal User As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal Password() As Byte, ByVal RetornaException As Boolean) As String()
            ' Three values in declared order. The Boolean must stay third or it would be
            ' serialized into the wrong element.
            Dim results() As Object = Me.Invoke("LogonUser2", New Object() {User, Password, RetornaException})
            ' Converts the result to a string array. A nil array comes back as Nothing, so check
            ' for Nothing before reading elements or Length.
            Return CType(results(0),String())
        End Function
        
        ''' <summary>
        ''' Overload that leaves userState as Nothing.
        ''' </summary>
        Public Overloads Sub LogonUser2Async(ByVal User As String, ByVal Password() As Byte, ByVal RetornaException As Boolean)
            Me.LogonUser2Async(User, Password, RetornaException, Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form of LogonUser2. The array reply comes back through LogonUser2Completed.
        ''' </summary>
        Public Overloads Sub LogonUser2Async(ByVal User As String, ByVal Password() As Byte, ByVal RetornaException As Boolean, ByVal userState As Object)
            If (Me.LogonUser2OperationCompleted Is Nothing) Then
                Me.LogonUser2OperationCompleted = AddressOf Me.OnLogonUser2OperationCompleted
            End If
            ' The RetornaException flag rides along exactly as in the blocking call.
            Me.InvokeAsync("LogonUser2", New Object() {User, Password, RetornaException}, Me.LogonUser2OperationCompleted, userState)
        End Sub
        
        Private Sub OnLogonUser2OperationCompleted(ByVal arg As Object)
            ' The guard prevents work when nothing handles LogonUser2Completed.
            If (Not (Me.LogonUser2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LogonUser2Completed(Me, New LogonUser2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Calls LogoffUser with no arguments and returns the service's Boolean reply. It uses the
        ''' same connection settings, Url included, as the logon calls on this instance.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/LogoffUser", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LogoffUser() As Boolean
            ' New Object(-1) {} builds an array whose upper bound is -1, that is, zero elements,
            ' which is what an operation without parameters needs.
            Dim results() As Object = Me.Invoke("LogoffUser", New Object(-1) {})
            ' A nil reply would convert to False.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Overload passing Nothing as userState.
        ''' </summary>
        Public Overloads Sub LogoffUserAsync()
            Me.LogoffUserAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking logoff. As with the other operations, the outcome is visible only through
        ''' its Completed event.
        ''' </summary>
        Public Overloads Sub LogoffUserAsync(ByVal userState As Object)
            If (Me.LogoffUserOperationCompleted Is Nothing) Then
                Me.LogoffUserOperationCompleted = AddressOf Me.OnLogoffUserOperationCompleted
            End If
            ' Sends an empty argument array, matching the blocking form.
            Me.InvokeAsync("LogoffUser", New Object(-1) {}, Me.LogoffUserOperationCompleted, userState)
        End Sub
        
        Private Sub OnLogoffUserOperationCompleted(ByVal arg As Object)
            ' Raises LogoffUserCompleted only if a handler is attached.
            If (Not (Me.LogoffUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LogoffUserCompleted(Me, New LogoffUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless operation that returns a string from the service. Nothing in this method
        ''' inspects or transforms the value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/RetornaSenhaAdminMes", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RetornaSenhaAdminMes() As String
            ' An empty argument array, because the operation declares no parameters.
            Dim results() As Object = Me.Invoke("RetornaSenhaAdminMes", New Object(-1) {})
            ' A nil string in the reply yields Nothing.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub RetornaSenhaAdminMesAsync()
            Me.RetornaSenhaAdminMesAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form. The reply string is handed to RetornaSenhaAdminMesCompleted handlers.
        ''' </summary>
        Public Overloads Sub RetornaSenhaAdminMesAsync(ByVal userState As Object)
            If (Me.RetornaSenhaAdminMesOperationCompleted Is Nothing) Then
                Me.RetornaSenhaAdminMesOperationCompleted = AddressOf Me.OnRetornaSenhaAdminMesOperationCompleted
            End If
            ' userState passes through untouched and marks which call a completion belongs to.
            Me.InvokeAsync("RetornaSenhaAdminMes", New Object(-1) {}, Me.RetornaSenhaAdminMesOperationCompleted, userState)
        End Sub
        
        Private Sub OnRetornaSenhaAdminMesOperationCompleted(ByVal arg As Object)
            ' No handler means the reply is discarded.
            If (Not (Me.RetornaSenhaAdminMesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RetornaSenhaAdminMesCompleted(Me, New RetornaSenhaAdminMesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless operation returning an Integer. If the call fails, Invoke throws instead
        ''' of returning a value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/SistemaCod", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SistemaCod() As Integer
            Dim results() As Object = Me.Invoke("SistemaCod", New Object(-1) {})
            ' CType unboxes the Integer. A nil reply would become 0, which looks the same as a
            ' real zero.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Overload passing Nothing as userState.
        ''' </summary>
        Public Overloads Sub SistemaCodAsync()
            Me.SistemaCodAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form. The Integer reply is delivered inside SistemaCodCompleted's args.
        ''' </summary>
        Public Overloads Sub SistemaCodAsync(ByVal userState As Object)
            If (Me.SistemaCodOperationCompleted Is Nothing) Then
                Me.SistemaCodOperationCompleted = AddressOf Me.OnSistemaCodOperationCompleted
            End If
            ' The completion callback is shared by all SistemaCod calls on this instance;
            ' userState is what distinguishes them.
            Me.InvokeAsync("SistemaCod", New Object(-1) {}, Me.SistemaCodOperationCompleted, userState)
        End Sub
        
        Private Sub OnSistemaCodOperationCompleted(ByVal arg As Object)
            ' The guard keeps unobserved completions cheap.
            If (Not (Me.SistemaCodCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SistemaCodCompleted(Me, New SistemaCodCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless operation returning an Integer, built exactly like SistemaCod except for
        ''' the operation name and SOAP action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/ModuloCod", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ModuloCod() As Integer
            ' The string passed here must equal the remote operation name; a mismatch would fail
            ' at run time, not at compile time.
            Dim results() As Object = Me.Invoke("ModuloCod", New Object(-1) {})
            ' A nil reply would convert to 0.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub ModuloCodAsync()
            Me.ModuloCodAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form delivering the Integer through ModuloCodCompleted.
        ''' </summary>
        Public Overloads Sub ModuloCodAsync(ByVal userState As Object)
            If (Me.ModuloCodOperationCompleted Is Nothing) Then
                Me.ModuloCodOperationCompleted = AddressOf Me.OnModuloCodOperationCompleted
            End If
            ' Starts the request; control returns to the caller before the service answers.
            Me.InvokeAsync("ModuloCod", New Object(-1) {}, Me.ModuloCodOperationCompleted, userState)
        End Sub
        
        Private Sub OnModuloCodOperationCompleted(ByVal arg As Object)
            ' Raises the event only when someone listens.
            If (Not (Me.ModuloCodCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ModuloCodCompleted(Me, New ModuloCodCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless operation returning an Integer through the same envelope settings as the
        ''' other Integer queries.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/RotinaCod", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RotinaCod() As Integer
            Dim results() As Object = Me.Invoke("RotinaCod", New Object(-1) {})
            ' Unboxes the Integer result; a nil reply becomes 0.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub RotinaCodAsync()
            Me.RotinaCodAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form of RotinaCod.
        ''' </summary>
        Public Overloads Sub RotinaCodAsync(ByVal userState As Object)
            If (Me.RotinaCodOperationCompleted Is Nothing) Then
                Me.RotinaCodOperationCompleted = AddressOf Me.OnRotinaCodOperationCompleted
            End If
            ' userState is kept unchanged and returned with the completion.
            Me.InvokeAsync("RotinaCod", New Object(-1) {}, Me.RotinaCodOperationCompleted, userState)
        End Sub
        
        Private Sub OnRotinaCodOperationCompleted(ByVal arg As Object)
            ' Skipped entirely when RotinaCodCompleted has no handler.
            If (Not (Me.RotinaCodCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RotinaCodCompleted(Me, New RotinaCodCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless operation returning an Integer from the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/DireitoCod", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DireitoCod() As Integer
            Dim results() As Object = Me.Invoke("DireitoCod", New Object(-1) {})
            ' A nil reply would convert to 0.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub DireitoCodAsync()
            Me.DireitoCodAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form; the result arrives through DireitoCodCompleted.
        ''' </summary>
        Public Overloads Sub DireitoCodAsync(ByVal userState As Object)
            If (Me.DireitoCodOperationCompleted Is Nothing) Then
                Me.DireitoCodOperationCompleted = AddressOf Me.OnDireitoCodOperationCompleted
            End If
            ' Sends an empty argument list, matching the blocking call.
            Me.InvokeAsync("DireitoCod", New Object(-1) {}, Me.DireitoCodOperationCompleted, userState)
        End Sub
        
        Private Sub OnDireitoCodOperationCompleted(ByVal arg As Object)
            ' The guard avoids building event args nobody reads.
            If (Not (Me.DireitoCodCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DireitoCodCompleted(Me, New DireitoCodCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless operation returning a Boolean from the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/SistemaModoManutencao", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SistemaModoManutencao() As Boolean
            Dim results() As Object = Me.Invoke("SistemaModoManutencao", New Object(-1) {})
            ' A nil reply would convert to False, which looks the same as a real False.
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub SistemaModoManutencaoAsync()
            Me.SistemaModoManutencaoAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form delivering the Boolean through SistemaModoManutencaoCompleted.
        ''' </summary>
        Public Overloads Sub SistemaModoManutencaoAsync(ByVal userState As Object)
            If (Me.SistemaModoManutencaoOperationCompleted Is Nothing) Then
                Me.SistemaModoManutencaoOperationCompleted = AddressOf Me.OnSistemaModoManutencaoOperationCompleted
            End If
            ' Control returns at once; the Boolean reply comes only through the event.
            Me.InvokeAsync("SistemaModoManutencao", New Object(-1) {}, Me.SistemaModoManutencaoOperationCompleted, userState)
        End Sub
        
        Private Sub OnSistemaModoManutencaoOperationCompleted(ByVal arg As Object)
            ' Raised only when a handler is attached.
            If (Not (Me.SistemaModoManutencaoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SistemaModoManutencaoCompleted(Me, New SistemaModoManutencaoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless operation returning an Integer from the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/EmpresaCod", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function EmpresaCod() As Integer
            Dim results() As Object = Me.Invoke("EmpresaCod", New Object(-1) {})
            ' Unboxes the reply; a nil reply becomes 0.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub EmpresaCodAsync()
            Me.EmpresaCodAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form; the Integer arrives through EmpresaCodCompleted.
        ''' </summary>
        Public Overloads Sub EmpresaCodAsync(ByVal userState As Object)
            If (Me.EmpresaCodOperationCompleted Is Nothing) Then
                Me.EmpresaCodOperationCompleted = AddressOf Me.OnEmpresaCodOperationCompleted
            End If
            ' Starts the request with an empty argument array.
            Me.InvokeAsync("EmpresaCod", New Object(-1) {}, Me.EmpresaCodOperationCompleted, userState)
        End Sub
        
        Private Sub OnEmpresaCodOperationCompleted(ByVal arg As Object)
            ' The guard skips work when no handler listens.
            If (Not (Me.EmpresaCodCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent EmpresaCodCompleted(Me, New EmpresaCodCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless operation returning an Integer, shaped like EmpresaCod.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/EmpresaContrato", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function EmpresaContrato() As Integer
            Dim results() As Object = Me.Invoke("EmpresaContrato", New Object(-1) {})
            ' A nil reply would convert to 0.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub EmpresaContratoAsync()
            Me.EmpresaContratoAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form; the result comes back through EmpresaContratoCompleted.
        ''' </summary>
        Public Overloads Sub EmpresaContratoAsync(ByVal userState As Object)
            If (Me.EmpresaContratoOperationCompleted Is Nothing) Then
                Me.EmpresaContratoOperationCompleted = AddressOf Me.OnEmpresaContratoOperationCompleted
            End If
            ' userState travels with the request and returns in the event args.
            Me.InvokeAsync("EmpresaContrato", New Object(-1) {}, Me.EmpresaContratoOperationCompleted, userState)
        End Sub
        
        Private Sub OnEmpresaContratoOperationCompleted(ByVal arg As Object)
            ' Raised only if someone subscribed.
            If (Not (Me.EmpresaContratoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent EmpresaContratoCompleted(Me, New EmpresaContratoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless operation returning a string from the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/EmpresaNome", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function EmpresaNome() As String
            Dim results() As Object = Me.Invoke("EmpresaNome", New Object(-1) {})
            ' A nil string in the reply yields Nothing.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub EmpresaNomeAsync()
            Me.EmpresaNomeAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form; the string arrives through EmpresaNomeCompleted.
        ''' </summary>
        Public Overloads Sub EmpresaNomeAsync(ByVal userState As Object)
            If (Me.EmpresaNomeOperationCompleted Is Nothing) Then
                Me.EmpresaNomeOperationCompleted = AddressOf Me.OnEmpresaNomeOperationCompleted
            End If
            ' Starts the request with no arguments.
            Me.InvokeAsync("EmpresaNome", New Object(-1) {}, Me.EmpresaNomeOperationCompleted, userState)
        End Sub
        
        Private Sub OnEmpresaNomeOperationCompleted(ByVal arg As Object)
            ' The guard skips work for unobserved completions.
            If (Not (Me.EmpresaNomeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent EmpresaNomeCompleted(Me, New EmpresaNomeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless operation returning an Integer from the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/UsuarioCod", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UsuarioCod() As Integer
            Dim results() As Object = Me.Invoke("UsuarioCod", New Object(-1) {})
            ' A nil reply would convert to 0.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub UsuarioCodAsync()
            Me.UsuarioCodAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form; the result arrives through UsuarioCodCompleted.
        ''' </summary>
        Public Overloads Sub UsuarioCodAsync(ByVal userState As Object)
            If (Me.UsuarioCodOperationCompleted Is Nothing) Then
                Me.UsuarioCodOperationCompleted = AddressOf Me.OnUsuarioCodOperationCompleted
            End If
            ' Sends an empty argument array.
            Me.InvokeAsync("UsuarioCod", New Object(-1) {}, Me.UsuarioCodOperationCompleted, userState)
        End Sub
        
        Private Sub OnUsuarioCodOperationCompleted(ByVal arg As Object)
            ' Raised only if a handler is attached.
            If (Not (Me.UsuarioCodCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UsuarioCodCompleted(Me, New UsuarioCodCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless operation returning a string from the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/UsuarioNome", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UsuarioNome() As String
            Dim results() As Object = Me.Invoke("UsuarioNome", New Object(-1) {})
            ' A nil string yields Nothing.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub UsuarioNomeAsync()
            Me.UsuarioNomeAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form delivering the string through UsuarioNomeCompleted.
        ''' </summary>
        Public Overloads Sub UsuarioNomeAsync(ByVal userState As Object)
            If (Me.UsuarioNomeOperationCompleted Is Nothing) Then
                Me.UsuarioNomeOperationCompleted = AddressOf Me.OnUsuarioNomeOperationCompleted
            End If
            ' Starts the request with no arguments.
            Me.InvokeAsync("UsuarioNome", New Object(-1) {}, Me.UsuarioNomeOperationCompleted, userState)
        End Sub
        
        Private Sub OnUsuarioNomeOperationCompleted(ByVal arg As Object)
            ' The guard avoids work when unobserved.
            If (Not (Me.UsuarioNomeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UsuarioNomeCompleted(Me, New UsuarioNomeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless operation returning a string, shaped like UsuarioNome.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/UsuarioSobrenome", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UsuarioSobrenome() As String
            Dim results() As Object = Me.Invoke("UsuarioSobrenome", New Object(-1) {})
            ' A nil string yields Nothing.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub UsuarioSobrenomeAsync()
            Me.UsuarioSobrenomeAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form; the string arrives through UsuarioSobrenomeCompleted.
        ''' </summary>
        Public Overloads Sub UsuarioSobrenomeAsync(ByVal userState As Object)
            If (Me.UsuarioSobrenomeOperationCompleted Is Nothing) Then
                Me.UsuarioSobrenomeOperationCompleted = AddressOf Me.OnUsuarioSobrenomeOperationCompleted
            End If
            ' Sends an empty argument array.
            Me.InvokeAsync("UsuarioSobrenome", New Object(-1) {}, Me.UsuarioSobrenomeOperationCompleted, userState)
        End Sub
        
        Private Sub OnUsuarioSobrenomeOperationCompleted(ByVal arg As Object)
            ' Raised only when a handler listens.
            If (Not (Me.UsuarioSobrenomeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UsuarioSobrenomeCompleted(Me, New UsuarioSobrenomeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless operation returning a string from the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/UsuarioLogin", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UsuarioLogin() As String
            Dim results() As Object = Me.Invoke("UsuarioLogin", New Object(-1) {})
            ' A nil string yields Nothing.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub UsuarioLoginAsync()
            Me.UsuarioLoginAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form delivering the string through UsuarioLoginCompleted.
        ''' </summary>
        Public Overloads Sub UsuarioLoginAsync(ByVal userState As Object)
            If (Me.UsuarioLoginOperationCompleted Is Nothing) Then
                Me.UsuarioLoginOperationCompleted = AddressOf Me.OnUsuarioLoginOperationCompleted
            End If
            ' Starts the request with no arguments.
            Me.InvokeAsync("UsuarioLogin", New Object(-1) {}, Me.UsuarioLoginOperationCompleted, userState)
        End Sub
        
        Private Sub OnUsuarioLoginOperationCompleted(ByVal arg As Object)
            ' The guard skips unobserved completions.
            If (Not (Me.UsuarioLoginCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UsuarioLoginCompleted(Me, New UsuarioLoginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless operation returning an Integer from the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/UsuarioEstabPadrao", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UsuarioEstabPadrao() As Integer
            Dim results() As Object = Me.Invoke("UsuarioEstabPadrao", New Object(-1) {})
            ' A nil reply would convert to 0.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub UsuarioEstabPadraoAsync()
            Me.UsuarioEstabPadraoAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form; the Integer comes through UsuarioEstabPadraoCompleted.
        ''' </summary>
        Public Overloads Sub UsuarioEstabPadraoAsync(ByVal userState As Object)
            If (Me.UsuarioEstabPadraoOperationCompleted Is Nothing) Then
                Me.UsuarioEstabPadraoOperationCompleted = AddressOf Me.OnUsuarioEstabPadraoOperationCompleted
            End If
            ' Sends an empty argument array.
            Me.InvokeAsync("UsuarioEstabPadrao", New Object(-1) {}, Me.UsuarioEstabPadraoOperationCompleted, userState)
        End Sub
        
        Private Sub OnUsuarioEstabPadraoOperationCompleted(ByVal arg As Object)
            ' Raised only when subscribed.
            If (Not (Me.UsuarioEstabPadraoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UsuarioEstabPadraoCompleted(Me, New UsuarioEstabPadraoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless operation returning an Integer from the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/UsuarioClienteCod", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UsuarioClienteCod() As Integer
            Dim results() As Object = Me.Invoke("UsuarioClienteCod", New Object(-1) {})
            ' A nil reply would convert to 0.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub UsuarioClienteCodAsync()
            Me.UsuarioClienteCodAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form; the result arrives through UsuarioClienteCodCompleted.
        ''' </summary>
        Public Overloads Sub UsuarioClienteCodAsync(ByVal userState As Object)
            If (Me.UsuarioClienteCodOperationCompleted Is Nothing) Then
                Me.UsuarioClienteCodOperationCompleted = AddressOf Me.OnUsuarioClienteCodOperationCompleted
            End If
            ' Starts the request with no arguments.
            Me.InvokeAsync("UsuarioClienteCod", New Object(-1) {}, Me.UsuarioClienteCodOperationCompleted, userState)
        End Sub
        
        Private Sub OnUsuarioClienteCodOperationCompleted(ByVal arg As Object)
            ' The guard skips work when unobserved.
            If (Not (Me.UsuarioClienteCodCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UsuarioClienteCodCompleted(Me, New UsuarioClienteCodCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless operation returning an Integer from the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/GrupoUsuarioCod", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GrupoUsuarioCod() As Integer
            Dim results() As Object = Me.Invoke("GrupoUsuarioCod", New Object(-1) {})
            ' A nil reply would convert to 0.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub GrupoUsuarioCodAsync()
            Me.GrupoUsuarioCodAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form; the Integer comes through GrupoUsuarioCodCompleted.
        ''' </summary>
        Public Overloads Sub GrupoUsuarioCodAsync(ByVal userState As Object)
            If (Me.GrupoUsuarioCodOperationCompleted Is Nothing) Then
                Me.GrupoUsuarioCodOperationCompleted = AddressOf Me.OnGrupoUsuarioCodOperationCompleted
            End If
            ' Sends an empty argument array.
            Me.InvokeAsync("GrupoUsuarioCod", New Object(-1) {}, Me.GrupoUsuarioCodOperationCompleted, userState)
        End Sub
        
        Private Sub OnGrupoUsuarioCodOperationCompleted(ByVal arg As Object)
            ' Raised only when a handler is attached.
            If (Not (Me.GrupoUsuarioCodCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GrupoUsuarioCodCompleted(Me, New GrupoUsuarioCodCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless operation returning a string from the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/GrupoUsuarioNome", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GrupoUsuarioNome() As String
            Dim results() As Object = Me.Invoke("GrupoUsuarioNome", New Object(-1) {})
            ' A nil string yields Nothing.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GrupoUsuarioNomeAsync()
            Me.GrupoUsuarioNomeAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form delivering the string through GrupoUsuarioNomeCompleted.
        ''' </summary>
        Public Overloads Sub GrupoUsuarioNomeAsync(ByVal userState As Object)
            If (Me.GrupoUsuarioNomeOperationCompleted Is Nothing) Then
                Me.GrupoUsuarioNomeOperationCompleted = AddressOf Me.OnGrupoUsuarioNomeOperationCompleted
            End If
            ' Starts the request with no arguments.
            Me.InvokeAsync("GrupoUsuarioNome", New Object(-1) {}, Me.GrupoUsuarioNomeOperationCompleted, userState)
        End Sub
        
        Private Sub OnGrupoUsuarioNomeOperationCompleted(ByVal arg As Object)
            ' The guard avoids building args nobody reads.
            If (Not (Me.GrupoUsuarioNomeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GrupoUsuarioNomeCompleted(Me, New GrupoUsuarioNomeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The method name is written as [Date] because Date is a keyword in the language; callers
        ''' can still write client.Date(). The reply is a string, not a Date value, so any parsing
        ''' is left to the caller.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/Date", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function [Date]() As String
            ' The operation name string stays plain "Date" without brackets, because it must match
            ' the remote operation, not the escaped identifier.
            Dim results() As Object = Me.Invoke("Date", New Object(-1) {})
            ' A nil string yields Nothing.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The Async and event names need no brackets, because DateAsync is not a keyword.
        ''' </summary>
        Public Overloads Sub DateAsync()
            Me.DateAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form; the string arrives through DateCompleted.
        ''' </summary>
        Public Overloads Sub DateAsync(ByVal userState As Object)
            If (Me.DateOperationCompleted Is Nothing) Then
                Me.DateOperationCompleted = AddressOf Me.OnDateOperationCompleted
            End If
            ' Uses the same unbracketed operation name as the blocking call.
            Me.InvokeAsync("Date", New Object(-1) {}, Me.DateOperationCompleted, userState)
        End Sub
        
        Private Sub OnDateOperationCompleted(ByVal arg As Object)
            ' Raised only when a handler listens.
            If (Not (Me.DateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DateCompleted(Me, New DateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless operation returning a string. Any conversion of the text is left to the
        ''' caller.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/DateFull", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DateFull() As String
            Dim results() As Object = Me.Invoke("DateFull", New Object(-1) {})
            ' A nil string yields Nothing.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub DateFullAsync()
            Me.DateFullAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form delivering the string through DateFullCompleted.
        ''' </summary>
        Public Overloads Sub DateFullAsync(ByVal userState As Object)
            If (Me.DateFullOperationCompleted Is Nothing) Then
                Me.DateFullOperationCompleted = AddressOf Me.OnDateFullOperationCompleted
            End If
            ' Starts the request with no arguments.
            Me.InvokeAsync("DateFull", New Object(-1) {}, Me.DateFullOperationCompleted, userState)
        End Sub
        
        Private Sub OnDateFullOperationCompleted(ByVal arg As Object)
            ' The guard skips unobserved completions.
            If (Not (Me.DateFullCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DateFullCompleted(Me, New DateFullCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless operation returning a string from the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/DateZone", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DateZone() As String
            Dim results() As Object = Me.Invoke("DateZone", New Object(-1) {})
            ' A nil string yields Nothing.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub DateZoneAsync()
            Me.DateZoneAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form; the string arrives through DateZoneCompleted.
        ''' </summary>
        Public Overloads Sub DateZoneAsync(ByVal userState As Object)
            If (Me.DateZoneOperationCompleted Is Nothing) Then
                Me.DateZoneOperationCompleted = AddressOf Me.OnDateZoneOperationCompleted
            End If
            ' Sends an empty argument array.
            Me.InvokeAsync("DateZone", New Object(-1) {}, Me.DateZoneOperationCompleted, userState)
        End Sub
        
        Private Sub OnDateZoneOperationCompleted(ByVal arg As Object)
            ' Raised only when subscribed.
            If (Not (Me.DateZoneCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DateZoneCompleted(Me, New DateZoneCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless operation whose reply is typed as a string, not a number, so any
        ''' arithmetic needs the caller to parse it first.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/DateUtcOffset", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DateUtcOffset() As String
            Dim results() As Object = Me.Invoke("DateUtcOffset", New Object(-1) {})
            ' A nil string yields Nothing.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub DateUtcOffsetAsync()
            Me.DateUtcOffsetAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form; the string comes through DateUtcOffsetCompleted.
        ''' </summary>
        Public Overloads Sub DateUtcOffsetAsync(ByVal userState As Object)
            If (Me.DateUtcOffsetOperationCompleted Is Nothing) Then
                Me.DateUtcOffsetOperationCompleted = AddressOf Me.OnDateUtcOffsetOperationCompleted
            End If
            ' Starts the request with no arguments.
            Me.InvokeAsync("DateUtcOffset", New Object(-1) {}, Me.DateUtcOffsetOperationCompleted, userState)
        End Sub
        
        Private Sub OnDateUtcOffsetOperationCompleted(ByVal arg As Object)
            ' The guard skips work when unobserved.
            If (Not (Me.DateUtcOffsetCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DateUtcOffsetCompleted(Me, New DateUtcOffsetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends an Integer, a Boolean and a string, and returns a string. Data travels as text, so
        ''' its format is whatever the service accepts; nothing here validates it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/DataUtil", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DataUtil(ByVal Estabelecimento As Integer, ByVal Banco As Boolean, ByVal Data As String) As String
            ' The three values must stay in declared order. Swapping Estabelecimento and Data
            ' would not compile-fail here, because the array holds Object.
            Dim results() As Object = Me.Invoke("DataUtil", New Object() {Estabelecimento, Banco, Data})
            ' A nil string yields Nothing.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Overload passing Nothing as userState.
        ''' </summary>
        Public Overloads Sub DataUtilAsync(ByVal Estabelecimento As Integer, ByVal Banco As Boolean, ByVal Data As String)
            Me.DataUtilAsync(Estabelecimento, Banco, Data, Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form of DataUtil; the string reply arrives through DataUtilCompleted.
        ''' </summary>
        Public Overloads Sub DataUtilAsync(ByVal Estabelecimento As Integer, ByVal Banco As Boolean, ByVal Data As String, ByVal userState As Object)
            If (Me.DataUtilOperationCompleted Is Nothing) Then
                Me.DataUtilOperationCompleted = AddressOf Me.OnDataUtilOperationCompleted
            End If
            ' Uses the same three-element array as the blocking call; keep both in step if
            ' parameters change.
            Me.InvokeAsync("DataUtil", New Object() {Estabelecimento, Banco, Data}, Me.DataUtilOperationCompleted, userState)
        End Sub
        
        Private Sub OnDataUtilOperationCompleted(ByVal arg As Object)
            ' Raised only when a handler is attached.
            If (Not (Me.DataUtilCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DataUtilCompleted(Me, New DataUtilCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns the reply as a plain Object, because the reply is not tied to a single type.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/ParametroEmpresa", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ParametroEmpresa(ByVal Parametro As Integer) As Object
            Dim results() As Object = Me.Invoke("ParametroEmpresa", New Object() {Parametro})
            ' Returned without CType, so the runtime type depends on how the serializer reads the
            ' reply. Callers must check it before converting, and a nil reply gives Nothing.
            Return results(0)
        End Function
        
        ''' <summary>
        ''' Overload passing Nothing as userState.
        ''' </summary>
        Public Overloads Sub ParametroEmpresaAsync(ByVal Parametro As Integer)
            Me.ParametroEmpresaAsync(Parametro, Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form. The Object reply arrives through ParametroEmpresaCompleted and needs
        ''' the same type checks as the blocking result.
        ''' </summary>
        Public Overloads Sub ParametroEmpresaAsync(ByVal Parametro As Integer, ByVal userState As Object)
            If (Me.ParametroEmpresaOperationCompleted Is Nothing) Then
                Me.ParametroEmpresaOperationCompleted = AddressOf Me.OnParametroEmpresaOperationCompleted
            End If
            ' One-element array holding the Integer parameter.
            Me.InvokeAsync("ParametroEmpresa", New Object() {Parametro}, Me.ParametroEmpresaOperationCompleted, userState)
        End Sub
        
        Private Sub OnParametroEmpresaOperationCompleted(ByVal arg As Object)
            ' The guard skips work when unobserved.
            If (Not (Me.ParametroEmpresaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ParametroEmpresaCompleted(Me, New ParametroEmpresaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Two Integers in, an untyped Object out; the same runtime type check applies as for
        ''' ParametroEmpresa.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/ParametroEstabelecimento", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ParametroEstabelecimento(ByVal Estabelecimento As Integer, ByVal Parametro As Integer) As Object
            ' Estabelecimento must come before Parametro. Both are Integer, so a swap would
            ' compile and silently send the wrong values.
            Dim results() As Object = Me.Invoke("ParametroEstabelecimento", New Object() {Estabelecimento, Parametro})
            ' Returned as is; callers inspect the runtime type.
            Return results(0)
        End Function
        
        Public Overloads Sub ParametroEstabelecimentoAsync(ByVal Estabelecimento As Integer, ByVal Parametro As Integer)
            Me.ParametroEstabelecimentoAsync(Estabelecimento, Parametro, Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form delivering the Object through ParametroEstabelecimentoCompleted.
        ''' </summary>
        Public Overloads Sub ParametroEstabelecimentoAsync(ByVal Estabelecimento As Integer, ByVal Parametro As Integer, ByVal userState As Object)
            If (Me.ParametroEstabelecimentoOperationCompleted Is Nothing) Then
                Me.ParametroEstabelecimentoOperationCompleted = AddressOf Me.OnParametroEstabelecimentoOperationCompleted
            End If
            ' Same order as the blocking call: Estabelecimento first, Parametro second.
            Me.InvokeAsync("ParametroEstabelecimento", New Object() {Estabelecimento, Parametro}, Me.ParametroEstabelecimentoOperationCompleted, userState)
        End Sub
        
        Private Sub OnParametroEstabelecimentoOperationCompleted(ByVal arg As Object)
            ' Raised only when a handler listens.
            If (Not (Me.ParametroEstabelecimentoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ParametroEstabelecimentoCompleted(Me, New ParametroEstabelecimentoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' One Integer in, an untyped Object out.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/ParametroUsuario", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ParametroUsuario(ByVal Parametro As Integer) As Object
            Dim results() As Object = Me.Invoke("ParametroUsuario", New Object() {Parametro})
            ' Returned without conversion; a nil reply gives Nothing.
            Return results(0)
        End Function
        
        Public Overloads Sub ParametroUsuarioAsync(ByVal Parametro As Integer)
            Me.ParametroUsuarioAsync(Parametro, Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form; the Object arrives through ParametroUsuarioCompleted.
        ''' </summary>
        Public Overloads Sub ParametroUsuarioAsync(ByVal Parametro As Integer, ByVal userState As Object)
            If (Me.ParametroUsuarioOperationCompleted Is Nothing) Then
                Me.ParametroUsuarioOperationCompleted = AddressOf Me.OnParametroUsuarioOperationCompleted
            End If
            ' One-element array with the parameter value.
            Me.InvokeAsync("ParametroUsuario", New Object() {Parametro}, Me.ParametroUsuarioOperationCompleted, userState)
        End Sub
        
        Private Sub OnParametroUsuarioOperationCompleted(ByVal arg As Object)
            ' The guard skips unobserved completions.
            If (Not (Me.ParametroUsuarioCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ParametroUsuarioCompleted(Me, New ParametroUsuarioCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes Usuario and Parametro, both Integer, and returns an untyped Object.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/ParametroUsuarioEspecifico", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ParametroUsuarioEspecifico(ByVal Usuario As Integer, ByVal Parametro As Integer) As Object
            ' Usuario must precede Parametro. Because both are Integer, swapping them compiles and
            ' sends wrong values.
            Dim results() As Object = Me.Invoke("ParametroUsuarioEspecifico", New Object() {Usuario, Parametro})
            ' Returned without conversion, so callers test the runtime type.
            Return results(0)
        End Function
        
        Public Overloads Sub ParametroUsuarioEspecificoAsync(ByVal Usuario As Integer, ByVal Parametro As Integer)
            Me.ParametroUsuarioEspecificoAsync(Usuario, Parametro, Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form delivering the Object through ParametroUsuarioEspecificoCompleted.
        ''' </summary>
        Public Overloads Sub ParametroUsuarioEspecificoAsync(ByVal Usuario As Integer, ByVal Parametro As Integer, ByVal userState As Object)
            If (Me.ParametroUsuarioEspecificoOperationCompleted Is Nothing) Then
                Me.ParametroUsuarioEspecificoOperationCompleted = AddressOf Me.OnParametroUsuarioEspecificoOperationCompleted
            End If
            ' Argument order matches the blocking call.
            Me.InvokeAsync("ParametroUsuarioEspecifico", New Object() {Usuario, Parametro}, Me.ParametroUsuarioEspecificoOperationCompleted, userState)
        End Sub
        
        Private Sub OnParametroUsuarioEspecificoOperationCompleted(ByVal arg As Object)
            ' Raised only when subscribed.
            If (Not (Me.ParametroUsuarioEspecificoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ParametroUsuarioEspecificoCompleted(Me, New ParametroUsuarioEspecificoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless operation returning a Boolean from the service. A network failure makes
        ''' Invoke throw rather than return False.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/Conectado", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Conectado() As Boolean
            Dim results() As Object = Me.Invoke("Conectado", New Object(-1) {})
            ' A nil reply would convert to False.
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub ConectadoAsync()
            Me.ConectadoAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form; the Boolean comes through ConectadoCompleted, with transport failures
        ''' reported in Error.
        ''' </summary>
        Public Overloads Sub ConectadoAsync(ByVal userState As Object)
            If (Me.ConectadoOperationCompleted Is Nothing) Then
                Me.ConectadoOperationCompleted = AddressOf Me.OnConectadoOperationCompleted
            End If
            ' Starts the request with no arguments.
            Me.InvokeAsync("Conectado", New Object(-1) {}, Me.ConectadoOperationCompleted, userState)
        End Sub
        
        Private Sub OnConectadoOperationCompleted(ByVal arg As Object)
            ' The guard skips work when unobserved.
            If (Not (Me.ConectadoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ConectadoCompleted(Me, New ConectadoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless operation returning a string from the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/lsys/rotina707ws/SessionID", RequestNamespace:="http://tempuri.org/lsys/rotina707ws", ResponseNamespace:="http://tempuri.org/lsys/rotina707ws", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SessionID() As String
            Dim results() As Object = Me.Invoke("SessionID", New Object(-1) {})
            ' A nil string yields Nothing.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub SessionIDAsync()
            Me.SessionIDAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form delivering the string through SessionIDCompleted.
        ''' </summary>
        Public Overloads Sub SessionIDAsync(ByVal userState As Object)
            If (Me.SessionIDOperationCompleted Is Nothing) Then
                Me.SessionIDOperationCompleted = AddressOf Me.OnSessionIDOperationCompleted
            End If
            ' Sends an empty argument array.
            Me.InvokeAsync("SessionID", New Object(-1) {}, Me.SessionIDOperationCompleted, userState)
        End Sub
        
        Private Sub OnSessionIDOperationCompleted(ByVal arg As Object)
            ' Raised only when a handler is attached.
            If (Not (Me.SessionIDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SessionIDCompleted(Me, New SessionIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Hides the base CancelAsync but only forwards to it. The userState passed here has to be
        ''' the same object given to the Async call that should be cancelled.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether a URL is treated as local. Its answer controls the automatic
        ''' UseDefaultCredentials handling in the constructor and the Url setter.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A missing URL counts as not local and never reaches the Uri constructor.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Any other string must be an absolute URI. A relative or malformed one makes the Uri
            ' constructor throw UriFormatException, which propagates to the constructor or Url
            ' setter that called this method.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Both tests must pass: the port is at least 1024, and the host equals localhost
            ' ignoring case. For example, localhost on port 8080 is local, while a localhost URL
            ' without a port reports the scheme default, 80 for http, and is not. A loopback IP
            ' address is never local here, because only the host name is compared.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
