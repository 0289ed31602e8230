Imports System.ServiceModel
Imports System.Threading
Imports Bradabex.Servicos.GerenciadorIndustrial.Common
Imports Xunit

Public Class MonitorTests

    ''' <summary>
    ''' Single makes the host use this one instance for every call. Multiple lets callbacks run on
    ''' several threads at once, which is why Anota and Contem lock Lista.
    ''' </summary>
    <ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single, ConcurrencyMode:=ConcurrencyMode.Multiple)>
    Private Class Eventos
        Implements IMonitor

        Public ReadOnly Lista As New List(Of String)

        ''' <summary>
        ''' Every callback becomes one "channel text" line, so the tests match whole events by
        ''' string equality.
        ''' </summary>
        Private Sub Anota(ByVal texto As String)
            SyncLock Lista
                Lista.Add(texto)
            End SyncLock
        End Sub

        Public Sub ConectarUsuario(Canal As Integer, Usuario As String) Implements IMonitor.ConectarUsuario
            Anota(Canal & " conectado " & Usuario)
        End Sub

        Public Sub DesconectaUsuario(Canal As Integer) Implements IMonitor.DesconectaUsuario
            Anota(Canal & " desconectado")
        End Sub

        Public Sub AtivarRotina(Canal As Integer, Rotina As String) Implements IMonitor.AtivarRotina
            ' The routine name is trimmed, so "0 rotina INICIO OP" matches whatever spaces
            ' surround the name.
            Anota(Canal & " rotina " & Rotina.Trim)
        End Sub

        Public Sub DesativarRotina(Canal As Integer) Implements IMonitor.DesativarRotina
            Anota(Canal & " fim rotina")
        End Sub

        Public Sub AtualizarVisor(Canal As Integer, Texto As String) Implements IMonitor.AtualizarVisor
            Anota(Canal & " visor " & Texto)
        End Sub

        Public Sub AtualizarTeclado(Canal As Integer, Texto As String) Implements IMonitor.AtualizarTeclado
            Anota(Canal & " teclado " & Texto)
        End Sub

        ''' <summary>
        ''' Contem takes the same lock as Anota, so it never reads the list while a callback is
        ''' adding to it.
        ''' </summary>
        Public Function Contem(ByVal texto As String) As Boolean
            SyncLock Lista
                Return Lista.Contains(texto)
            End SyncLock
        End Function
    End Class

    <Fact>
    Public Sub AtivadorListaOsCanaisEEncaminhaOsEventosAteDesativar()
        Using oSessao As New Sessao()
            Dim ativador As IAtivador = Tools.ClienteAtivador()
            ' DadosAtuais already answers before Ativar, and channel 0 reports the terminal's
            ' address.
            Dim dados = ativador.DadosAtuais()
            Assert.Equal(0, dados(0).Canal)
            Assert.Equal(oSessao.Terminal.Endereco, dados(0).Ip)

            Dim monitor As New Eventos
            Dim servidor As ServiceHost = Tools.ServidorMonitor(monitor)
            servidor.Open()
            Try
                ' Only after Ativar are the login and routine 707 expected to arrive as monitor
                ' callbacks.
                ativador.Ativar()
                oSessao.Entra(oSessao.Terminal)
                oSessao.Terminal.Digita("707")
                oSessao.Terminal.Espera("OP P/INICIO")
                ' Callbacks arrive asynchronously, so the test waits up to ten seconds for the
                ' routine event.
                Dim limite As Date = Now.AddSeconds(10)
                While Not monitor.Contem("0 rotina INICIO OP") AndAlso Now < limite
                    Thread.Sleep(100)
                End While
                Assert.True(monitor.Contem("0 conectado OPERADOR UM"))
                Assert.True(monitor.Contem("0 rotina INICIO OP"))
                dados = ativador.DadosAtuais()
                ' The current data hold the user name, the display text and the last keyboard
                ' entry of the channel.
                Assert.Equal({"OPERADOR UM", "OP P/INICIO", "707"}, {dados(0).Usuario, dados(0).Visor, dados(0).Teclado})

                ' After Desativar, one second lets any pending callbacks land. The count is then
                ' taken, and leaving the routine followed by 1.5 s of waiting must add nothing to
                ' it.
                ativador.Desativar()
                Thread.Sleep(1000)
                Dim recebidos As Integer = monitor.Lista.Count
                oSessao.Terminal.Digita("C")
                oSessao.Terminal.Espera("Rotina")
                Thread.Sleep(1500)
                Assert.Equal(recebidos, monitor.Lista.Count)
            Finally
                ' Abort is used rather than Close, so cleanup does not throw when a channel has
                ' faulted.
                CType(ativador, IClientChannel).Abort()
                servidor.Abort()
            End Try
        End Using
    End Sub

End Class
