Imports System.Configuration
Imports System.IO
Imports System.Net.Sockets
Imports System.ServiceModel
Imports System.Threading
Imports Bradabex.Servicos.GerenciadorIndustrial.Core
Imports Bradabex.Servicos.GerenciadorIndustrial.Core.Drivers

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helpers: the settings file, a network terminal (a TcpListener that Colleter connects to)
''' and a whole session (stand-in web service, Colleter and Controlador as the program joins them).
''' </summary>
Public Module Ambiente

    Private _configuracao As Object

    ''' <summary>
    ''' Rewrites the test assembly's settings with the ones every test shares and each
    ''' "Chave=Valor" given, and has them read again.
    ''' </summary>
    Public Sub Configura(ParamArray ajustes() As String)
        Dim arquivo As String = AppDomain.CurrentDomain.SetupInformation.ConfigurationFile
        Dim doc As New Xml.XmlDocument
        doc.Load(arquivo)
        Dim secao As Xml.XmlNode = doc.SelectSingleNode("/configuration/appSettings")
        secao.RemoveAll()
        For Each ajuste As String In {"Driver=1", "Empresa=1", "Estabelecimento=1", "TemporizadorAlerta=300", "TemporizadorUsuario=300"}.Concat(ajustes)
            Dim nPos As Integer = ajuste.IndexOf("="c)
            Dim item As Xml.XmlElement = doc.CreateElement("add")
            item.SetAttribute("key", ajuste.Substring(0, nPos))
            item.SetAttribute("value", ajuste.Substring(nPos + 1))
            secao.AppendChild(item)
        Next
        doc.Save(arquivo)
        ' On Mono, System.Web (HttpRuntime, behind the SOAP client) swaps the settings for the web
        ' ones, which in a test domain come from machine.config, and RefreshSection reads nothing
        ' again: have the swap done now, put the client settings back and drop what they read.
        Dim sistema = GetType(ConfigurationManager).GetField("configSystem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        If sistema Is Nothing Then ConfigurationManager.RefreshSection("appSettings") : Return
        If _configuracao Is Nothing Then
            _configuracao = sistema.GetValue(Nothing)
            Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(GetType(System.Web.HttpRuntime).TypeHandle)
        End If
        sistema.SetValue(Nothing, _configuracao)
        _configuracao.GetType().GetField("cfg", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(_configuracao, Nothing)
    End Sub

End Module

Public Class Terminal
    Implements IDisposable

    Private ReadOnly _ouvinte As New TcpListener(Net.IPAddress.Loopback, 0)
    Private _conexao As TcpClient
    Private ReadOnly _tela As New Text.StringBuilder
    Private _lido As Integer

    Public ReadOnly Property Endereco As String

    ''' <summary>
    ''' Set when the program closed the connection.
    ''' </summary>
    Public ReadOnly Property Fechado As New ManualResetEvent(False)

    Public Sub New()
        _ouvinte.Start()
        Endereco = "127.0.0.1:" & CType(_ouvinte.LocalEndpoint, Net.IPEndPoint).Port
        Dim leitor As New Thread(AddressOf Le) With {.IsBackground = True}
        leitor.Start()
    End Sub

    Private Sub Le()
        Try
            _conexao = _ouvinte.AcceptTcpClient()
            Dim buffer(1023) As Byte
            Dim n As Integer = _conexao.GetStream().Read(buffer, 0, buffer.Length)
            While n > 0
                SyncLock _tela
                    _tela.Append(Text.Encoding.UTF8.GetString(buffer, 0, n))
                End SyncLock
                n = _conexao.GetStream().Read(buffer, 0, buffer.Length)
            End While
        Catch ex As Exception
        End Try
        Fechado.Set()
    End Sub

    ''' <summary>
    ''' Everything the terminal received, without the clear-screen sequences.
    ''' </summary>
    Public ReadOnly Property Tela As String
        Get
            SyncLock _tela
                Return _tela.ToString.Replace(ChrW(27) & "[2J" & ChrW(27) & "[H", vbLf)
            End SyncLock
        End Get
    End Property

    Public Sub Digita(ParamArray teclas() As String)
        Dim limite As Date = Now.AddSeconds(10)
        While _conexao Is Nothing AndAlso Now < limite
            Thread.Sleep(20)
        End While
        For Each tecla As String In teclas
            Dim dados() As Byte = Text.Encoding.UTF8.GetBytes(tecla & vbCrLf)
            _conexao.GetStream().Write(dados, 0, dados.Length)
        Next
    End Sub

    ''' <summary>
    ''' Waits until texto shows after what was already waited for, and moves past it.
    ''' </summary>
    Public Sub Espera(ByVal texto As String, Optional ByVal segundos As Integer = 15)
        Dim limite As Date = Now.AddSeconds(segundos)
        Do
            Dim nPos As Integer = Tela.IndexOf(texto, _lido, StringComparison.Ordinal)
            If nPos >= 0 Then _lido = nPos + texto.Length : Return
            Thread.Sleep(50)
        Loop While Now < limite
        Xunit.Assert.Fail("""" & texto & """ nao chegou; tela: " & Tela.Substring(_lido))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _conexao?.Close()
        _ouvinte.Stop()
    End Sub

End Class

Public Class Sessao
    Implements IDisposable

    Public Const Url As String = "http://127.0.0.1:8717"

    Public ReadOnly Servico As Stubs.Rotina707Ws.Rotina707Ws
    Public ReadOnly Terminais As New List(Of Terminal)
    Public ReadOnly Mensagens As New List(Of String)
    Public ReadOnly Controlador As Controlador
    Private ReadOnly _host As ServiceHost
    Private ReadOnly _saida As New StringWriter
    Private ReadOnly _console As TextWriter = System.Console.Out

    ''' <summary>
    ''' quantos terminals on Coletor0.., then the settings in ajustes; extras are addresses
    ''' nobody listens on, appended after them.
    ''' </summary>
    Public Sub New(ByVal quantos As Integer, ByVal ajustes() As String, ParamArray extras() As String)
        Dim config As New List(Of String) From {"UrlBradabex=" & Url}
        For i As Integer = 0 To quantos - 1
            Terminais.Add(New Terminal)
            config.Add("Coletor" & i & "=" & Terminais(i).Endereco)
        Next
        For i As Integer = 0 To extras.Length - 1
            config.Add("Coletor" & (quantos + i) & "=" & extras(i))
        Next
        config.Add("Coletores=" & (quantos + extras.Length))
        config.AddRange(ajustes)
        Configura(config.ToArray)

        Servico = New Stubs.Rotina707Ws.Rotina707Ws(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Dados.xml"))
        _host = Stubs.Rotina707Ws.Rotina707Ws.Servidor(Servico, Url & "/rotinas/rotina707.asmx")
        Try
            _host.Open()
            System.Console.SetOut(TextWriter.Synchronized(_saida))
            Controlador = New Controlador(New Colleter)
            AddHandler Controlador.Mensagem, AddressOf Mensagens.Add
            Controlador.Iniciar()
        Catch
            Dispose()
            Throw
        End Try
    End Sub

    Public Sub New(ParamArray ajustes() As String)
        Me.New(1, ajustes)
    End Sub

    Public ReadOnly Property Terminal As Terminal
        Get
            Return Terminais(0)
        End Get
    End Property

    ''' <summary>
    ''' What was written to the console (the stand-in prints each operation with its XML).
    ''' </summary>
    Public ReadOnly Property Saida As String
        Get
            Return _saida.ToString
        End Get
    End Property

    Public Function Op(ByVal num As Integer) As DataRow
        Return Servico.Dados.Tables("op").Select("num = " & num)(0)
    End Function

    ''' <summary>
    ''' Start screen, then user and password, up to the routine prompt.
    ''' </summary>
    Public Sub Entra(ByVal oTerminal As Terminal, Optional ByVal usuario As Integer = 1)
        oTerminal.Digita("")
        oTerminal.Espera("Bradabex")
        oTerminal.Digita("", usuario.ToString)
        oTerminal.Espera("Senha")
        oTerminal.Digita(usuario.ToString)
        oTerminal.Espera("Rotina")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Controlador IsNot Nothing Then
            Controlador.Parar()
            Controlador.Dispose()
            Controlador.Driver.Dispose()
        End If
        _host.Abort()
        System.Console.SetOut(_console)
        For Each oTerminal In Terminais
            oTerminal.Dispose()
        Next
    End Sub

End Class
