' Builds one terminal session per configured collector whose channel the shared driver manages to
' open, and routes keyboard input from that driver to the matching session. The constructor
' creates the Monitor, hands it and the driver to an AtivadorService, registers the name lookup
' with the driver and opens the service host. Iniciar must be called afterwards to build the
' sessions (only once per instance) and attach the keyboard handler. Parar detaches the handler,
' and a later Iniciar attaches it again without rebuilding sessions. Failures are reported through
' Mensagem rather than thrown.
Imports Bradabex.Servicos.GerenciadorIndustrial.Common
Imports Bradabex.Servicos.GerenciadorIndustrial.Core.Drivers

''' <summary>
''' Owns the terminal sessions, the driver they all share and the hosted activation service.
''' Disposing it stops the keyboard reading, disposes every session and closes the service.
''' </summary>
Public Class Controlador
    Implements IDisposable

    ''' <summary>
    ''' Stays true after the first Iniciar, so a Parar/Iniciar cycle keeps the existing sessions
    ''' instead of reopening channels.
    ''' </summary>
    Private _inicializado As Boolean = False
    ''' <summary>
    ''' Set even when no session exists, so repeated Iniciar calls raise the "no collectors" message
    ''' only once.
    ''' </summary>
    Private _eventovinculado As Boolean = False

    Private _usuarios As List(Of Usuario) = Nothing
    Private _driver As IColetores = Nothing

    Private _servico As System.ServiceModel.ServiceHost = Nothing
    Private _monitor As Monitor = Nothing
    Private _AtivaLog As Boolean = False

    Public Property AtivaLog() As Boolean
        Get
            Return _AtivaLog
        End Get
        Set(ByVal value As Boolean)
            _AtivaLog = value
        End Set
    End Property


#Region " Propriedades "

    ''' <summary>
    ''' Index-aligned with channel numbers, because a session is added only when its channel opens
    ''' and then gets the next free number.
    ''' </summary>
    Public ReadOnly Property Usuarios() As List(Of Usuario)
        Get
            Return _usuarios
        End Get
    End Property

    Public ReadOnly Property Driver() As IColetores
        Get
            Return _driver
        End Get
    End Property

#End Region


    Public Delegate Sub MensagemEventHandler(ByVal Texto As String)
    Public Event Mensagem As MensagemEventHandler

#Region " Inicializa os controles "

    ''' <summary>
    ''' Reads keys indexed 0 to Coletores-1. The Etapa entry picks the stage mode: "12" gives a
    ''' fixed list {12}; "3;5;0" gives a flexible session with fixed list {3, 5}, since 0 is
    ''' skipped; "-1" gives a flexible session with an empty list.
    ''' </summary>
    Private Sub InicializaControles()

        Dim ix As Integer = 0
        Dim nRotina As Integer = 0
        Dim nEtapa As Integer = 0
        Dim nEtapaPrincipal As Integer = 0
        Dim nCanal As Integer = 0
        Dim sCanal As String
        Dim sEtapas As String
        Dim Empresa As Integer = Utils.CInt(Utils.Config("Empresa"))
        Dim Estabelecimento As Integer = Utils.CInt(Utils.Config("Estabelecimento"))
        Dim Etapa As String
        ' True only when the configured value is exactly 1.
        Dim PermiteMultiplo As Boolean = Utils.CInt(Utils.Config("PermiteLoginMultiplo")) = 1
        Dim UrlBase As String = Utils.Config("UrlBradabex")

        If UrlBase.EndsWith("/") Then
            UrlBase = UrlBase.Substring(0, UrlBase.Length - 1)
        End If

        'Faz as configurações iniciais
        For ix = 0 To Utils.CInt(Utils.Config("Coletores")) - 1
            sCanal = Utils.Config("Coletor" & ix.ToString())
            ' Blank or missing entries are skipped without using up a channel number.
            If Not sCanal Is Nothing AndAlso Not sCanal = String.Empty Then
                nRotina = Utils.CInt(Utils.Config("Rotina" & ix.ToString()))

                Etapa = Utils.Config("Etapa" & ix.ToString())

                nEtapa = 0
                ' A semicolon list leaves nEtapa at 0, which later selects the list branch.
                If Etapa.IndexOf(";") = -1 Then
                    nEtapa = Utils.CInt(Etapa)
                End If
                nEtapaPrincipal = Utils.CInt(Utils.Config("EtapaPrincipal" & ix.ToString()))

                Try

                    If Driver.AbreComunicacao(sCanal) Then

                        ' The channel given to the session is nCanal, not ix. If Coletor0 fails
                        ' and Coletor1 opens, Coletor1 becomes channel 0.
                        Usuarios.Add(New Usuario(Driver, nCanal, sCanal))

                        With Usuarios(nCanal)
                            .Main = Me
                            .Empresa = Empresa
                            .Estabelecimento = Estabelecimento
                            .URL = UrlBase
                            .RotinaFixa = nRotina
                            .EtapaFlexivel = nEtapa = -1 OrElse Etapa.IndexOf(";") > -1
                            .PermiteLoginMultiplo = PermiteMultiplo
                            .EtapaPrincipal = nEtapaPrincipal
                            .Monitor = _monitor
                            .NomeUsuario = Nothing
                            .Log("PermiteLoginMultiplo", .PermiteLoginMultiplo.ToString(), True, True)
                            .Log("RotinaFixa", .RotinaFixa.ToString(), True, True)
                            .Log("EtapaFlexivel", .EtapaFlexivel.ToString(), True, True)
                            If .EtapaFlexivel AndAlso nEtapa = 0 Then
                                For Each sEtapas In Etapa.Split(";"c)
                                    If Utils.CInt(sEtapas) > 0 Then
                                        .EtapaFixa.Add(Utils.CInt(sEtapas))
                                        .Log("EtapaFixa", Utils.CInt(sEtapas).ToString(), True, True)
                                    End If
                                Next
                            ElseIf Not .EtapaFlexivel AndAlso nEtapa > 0 Then
                                .EtapaFixa.Add(nEtapa)
                                .Log("EtapaFixa", nEtapa.ToString(), True, True)
                            End If
                        End With

                        nCanal += 1
                    Else
                        ' Sends a refused open into the same catch, so it produces the same
                        ' message as an exception during setup. The loop then continues with the
                        ' next collector.
                        Throw New Exception()
                    End If

                Catch ex As Exception

                    RaiseEvent Mensagem(String.Format("Não foi possível abrir a porta de comunicação com o coletor [{0}].", sCanal))

                End Try

            End If


        Next

    End Sub

#End Region

    ''' <summary>
    ''' Returns the first connected session with that user id and copies its collector address into
    ''' Endereco. If there is no match, Endereco is left unchanged.
    ''' </summary>
    Public Function UsuarioConectado(ByVal Usuario As Integer, ByRef Endereco As String) As Boolean

        For Each oUsuario In From oUsus In Usuarios Where oUsus.Conectado AndAlso oUsus.Usuario = Usuario Select oUsus

            Endereco = oUsuario.Endereco
            Return True

        Next

        Return False

    End Function

    ''' <summary>
    ''' SingleOrDefault raises an exception if two sessions share a channel. The driver calls this
    ''' through the delegate set in the constructor.
    ''' </summary>
    Public Function RetornaNomeUsuarioLogado(ByVal canal As Integer) As String
        Return (From usuario In Usuarios Where usuario.Canal = canal Select usuario).SingleOrDefault().NomeUsuario
    End Function

    Public Sub Iniciar()

        If Not _inicializado Then
            InicializaControles()
            _inicializado = True
        End If

        If Not _eventovinculado Then
            If Usuarios.Count > 0 Then
                AddHandler Driver.LeituraTeclado, AddressOf LeituraTeclado
                Driver.IniciaLeituraTeclado()
            Else
                RaiseEvent Mensagem("Não existem coletores cadastrados.")
            End If
            _eventovinculado = True
        End If

    End Sub

#Region " Evento de leitura de teclado "

    ''' <summary>
    ''' Only queues the command. The session's own timer executes it later, so the driver's reading
    ''' thread is not blocked.
    ''' </summary>
    Public Sub LeituraTeclado(ByVal Canal As Integer, ByVal Comando As String)

        For Each oColetor In From oCols In Usuarios Where oCols.Canal = Canal Select oCols

            oColetor.AdicionaComando(Comando)

        Next

    End Sub

#End Region

    Public Sub Parar()

        If _eventovinculado Then

            ' Mirrors Iniciar, which attaches the handler only when sessions exist.
            If Usuarios.Count > 0 Then

                Driver.FinalizaLeituraTeclado()
                RemoveHandler Driver.LeituraTeclado, AddressOf LeituraTeclado

            End If
            _eventovinculado = False

        End If
    End Sub

#Region " Construtor e destrutor "

    ''' <summary>
    ''' The service host is open from construction onward, before Iniciar has built any session.
    ''' </summary>
    Public Sub New(ByVal oDriver As IColetores)

        Dim oAtivador As New AtivadorService

        _usuarios = New List(Of Usuario)
        _monitor = New Monitor

        _driver = oDriver
        'conecta a subscrição com o controlador
        oAtivador.Controlador = Me
        oAtivador.Monitor = _monitor
        oAtivador.Driver = _driver

        _driver.RetornaNomeUsuarioLogado = AddressOf RetornaNomeUsuarioLogado

        _servico = Tools.ServidorAtivador(oAtivador)
        _servico.Open()

    End Sub

    Private disposedValue As Boolean

    ''' <summary>
    ''' Parar runs first so that no keyboard event reaches a session while it is being disposed. The
    ''' disposing flag is not consulted.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            Parar()
            For ix As Integer = 0 To Usuarios.Count - 1
                Usuarios(ix).Dispose()
            Next
            _servico.Close()
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
