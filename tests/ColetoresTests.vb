Imports System.Threading
Imports System.Windows.Forms
Imports Bradabex.Servicos.GerenciadorIndustrial.Core
Imports Xunit

''' <summary>
''' The virtual collector windows (Driver=2); needs a display (xvfb-run).
''' </summary>
Public Class ColetoresTests

    ''' <summary>
    ''' Reads a control's text through Invoke, because the window belongs to the STA thread started
    ''' below and not to the test thread.
    ''' </summary>
    Private Shared Function Texto(ByVal janela As Form, ByVal controle As String) As String
        Return CStr(janela.Invoke(Function() janela.Controls(controle).Text))
    End Function

    ''' <summary>
    ''' Polls every 100 ms for up to 15 seconds, then checks once more so that a timeout fails the
    ''' test.
    ''' </summary>
    Private Shared Sub Espera(ByVal condicao As Func(Of Boolean))
        Dim limite As Date = Now.AddSeconds(15)
        While Not condicao() AndAlso Now < limite
            Thread.Sleep(100)
        End While
        Assert.True(condicao())
    End Sub

    <Fact>
    Public Sub JanelaQuebraEm16ColunasEMostraOUsuarioAoLimpar()
        Configura("UrlBradabex=" & Sessao.Url, "Coletores=1", "Coletor0=127.0.0.1:9001")
        Dim servico As New Stubs.Rotina707Ws.Rotina707Ws(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Dados.xml"))
        Dim host = Stubs.Rotina707Ws.Rotina707Ws.Servidor(servico, Sessao.Url & "/rotinas/rotina707.asmx")
        host.Open()
        Dim oColetores As New Console.Coletores
        Dim oControlador As New Controlador(oColetores)
        ' Iniciar opens the windows, so it runs on its own STA thread; closing the window lets
        ' that thread end.
        Dim janelas As New Thread(AddressOf oControlador.Iniciar)
        janelas.SetApartmentState(ApartmentState.STA)
        janelas.Start()
        Try
            Espera(Function() Application.OpenForms.Count = 1 AndAlso Texto(Application.OpenForms(0), "lblTexto").Contains("Usuario"))
            Dim janela As Form = Application.OpenForms(0)
            ' User 1, then password 1, as in Sessao.Entra.
            oControlador.LeituraTeclado(0, "1")
            oControlador.LeituraTeclado(0, "1")
            Espera(Function() Texto(janela, "lblTexto").Contains("Rotina"))
            Assert.Equal("OPERADOR UM", Texto(janela, "lblUsuarioLogado"))

            ' The 26 letters wrap at 16 columns into 16 plus 10; carriage returns are removed
            ' before splitting on line feeds.
            Assert.True(oColetores.EscreveTela(0, "ABCDEFGHIJKLMNOPQRSTUVWXYZ" & vbCrLf & vbCrLf & "1"))
            Assert.Equal({"ABCDEFGHIJKLMNOP", "QRSTUVWXYZ", "1", ""}, Texto(janela, "lblTexto").Replace(vbCr, "").Split(CChar(vbLf)))
            ' With Coletores=1 there is no collector 1, so this write fails.
            Assert.False(oColetores.EscreveTela(1, "X"))
            janela.Invoke(Sub() janela.Close())
            Assert.True(janelas.Join(10000))
        Finally
            ' Runs in Finally so that a failed assertion still stops the controller and frees the
            ' service address.
            oControlador.Parar()
            oControlador.Dispose()
            oColetores.Dispose()
            host.Close()
        End Try
    End Sub

End Class
