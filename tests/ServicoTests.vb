Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports Xunit

Public Class ServicoTests

    ''' <summary>
    ''' Starts and stops the service as mono-service does, with its event log in a new folder, and
    ''' returns the log's messages.
    ''' </summary>
    Private Shared Function Executa(ByVal oServico As Service.Main, ByVal enquanto As Action) As List(Of String)
        ' A fresh random folder keeps each run's log apart. MONO_EVENTLOG_TYPE with "local:" makes
        ' Mono's EventLog keep its entries as files there, which the last line reads back.
        Dim pasta As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & pasta)
        ' OnStart and OnStop are not public, so they are reached through reflection.
        Dim metodos As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        ' OnStart takes a string array of arguments; here it gets an empty one.
        GetType(Service.Main).GetMethod("OnStart", metodos).Invoke(oServico, {New String() {}})
        Try
            enquanto()
        Finally
            ' This runs in Finally, so the service stops even when the action throws.
            GetType(Service.Main).GetMethod("OnStop", metodos).Invoke(oServico, Nothing)
            ' The process ends after OnStop; here the activation service is closed for the next test.
            CType(GetType(Service.Main).GetField("_Controlador", metodos).GetValue(oServico), Core.Controlador)?.Dispose()
        End Try
        Return (From oEntrada As EventLogEntry In New EventLog("Application").Entries Select oEntrada.Message).ToList
    End Function

    <Fact>
    Public Sub ServicoIniciaOsColetoresEFechaAoParar()
        Using oTerminal As New Terminal, oServico As New Service.Main
            ' One collector is configured at the test terminal's address.
            Configura("Coletores=1", "Coletor0=" & oTerminal.Endereco)
            Dim mensagens As List(Of String) = Executa(oServico, Sub()
                                                                      oTerminal.Digita("")
                                                                      oTerminal.Espera("*    Bradabex    *")
                                                                  End Sub)
            ' The terminal must see its connection closed within five seconds of the stop.
            Assert.True(oTerminal.Fechado.WaitOne(5000))
            ' A good start logs exactly these two messages.
            Assert.Equal({"Serviço inicializado com sucesso!", "BradabexGerenciadorIndustrial - Versão: [v1.0]"}, mensagens)
        End Using
    End Sub

    <Fact>
    Public Sub ServicoComOutroDriverRegistraOErro()
        Using oServico As New Service.Main
            ' Driver=2 is refused: the log holds only the error, with no start message.
            Configura("Driver=2")
            Assert.Equal({"Configuração de driver coletor inválido!"}, Executa(oServico, Sub()
                                                                                        End Sub))
        End Using
    End Sub

End Class
