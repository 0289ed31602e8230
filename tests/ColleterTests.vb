Imports System.Net
Imports System.Net.Sockets
Imports Bradabex.Servicos.GerenciadorIndustrial.Core.Drivers
Imports Xunit

Public Class ColleterTests

    <Fact>
    Public Sub TerminalMostraATelaInicialEAtendeOQueSeDigita()
        Using oSessao As New Sessao()
            With oSessao.Terminal
                ' An empty entry is expected to bring up the banner. A second empty entry leads to
                ' the login screen for channel 0, and "1" as user then leads to the password
                ' prompt.
                .Digita("")
                .Espera("*    Bradabex    *")
                .Digita("")
                .Espera("Canal - 0")
                .Espera("Usuario")
                .Digita("1")
                .Espera("Senha")
            End With
        End Using
    End Sub

    <Fact>
    Public Sub TerminalInalcancavelEAvisadoEOsOutrosAbrem()
        ' This sets up two terminals plus a third address on port 1, where the test expects
        ' nothing to answer.
        Using oSessao As New Sessao(2, {}, "127.0.0.1:1")
            ' The unreachable address gives exactly one message, naming it in brackets, and it
            ' adds no user entry. The second terminal still answers.
            Assert.Equal({"Não foi possível abrir a porta de comunicação com o coletor [127.0.0.1:1]."}, oSessao.Mensagens)
            Assert.Equal(2, oSessao.Controlador.Usuarios.Count)
            oSessao.Terminais(1).Digita("")
            oSessao.Terminais(1).Espera("Bradabex")
        End Using
    End Sub

    <Fact>
    Public Sub ComandosTerminamEmCrOuLfEASaidaEAnsi()
        ' Port 0 lets the system pick a free port. The test expects the port one above it to
        ' refuse, so AbreComunicacao returns False there.
        Dim ouvinte As New TcpListener(IPAddress.Loopback, 0)
        ouvinte.Start()
        Dim porta As Integer = CType(ouvinte.LocalEndpoint, IPEndPoint).Port
        Dim recebidos As New List(Of String)
        Using oColleter As New Colleter
            Assert.False(oColleter.AbreComunicacao("127.0.0.1:" & (porta + 1)))
            Assert.True(oColleter.AbreComunicacao("127.0.0.1:" & porta))
            ' The handler is attached before reading starts, so it is in place before any key
            ' arrives.
            AddHandler oColleter.LeituraTeclado, Sub(canal, comando) recebidos.Add(canal & ":" & comando)
            oColleter.IniciaLeituraTeclado()
            Using terminal As TcpClient = ouvinte.AcceptTcpClient()
                ' The keys split as follows: "12" then CR LF gives "12", because the pair counts
                ' as one terminator. "A" then LF gives "A", and "B" then CR gives "B". The final
                ' lone CR gives an empty command, four commands in all.
                Dim teclas() As Byte = Text.Encoding.ASCII.GetBytes("12" & vbCrLf & "A" & vbLf & "B" & vbCr & vbCr)
                terminal.GetStream().Write(teclas, 0, teclas.Length)

                Assert.True(oColleter.LimpaTela(0))
                ' Each lone CR or LF in the text goes out as CR LF, as the expected bytes show.
                Assert.True(oColleter.EscreveTela(0, "A" & vbCr & "B" & vbLf))
                Assert.True(oColleter.Beep(0, 2))
                ' ImprimeTexto wraps its text in ESC[5i and ESC[4i, the ANSI printer-on and
                ' printer-off sequences. Beep(0, 2) above sends two BEL characters.
                Assert.True(oColleter.ImprimeTexto(0, ChrW(5)))
                ' Channel 1 has no connection here, so the write fails.
                Assert.False(oColleter.EscreveTela(1, "X"))
                ' LimpaTela accounts for ESC[2J ESC[H at the start, which clears the screen and
                ' moves the cursor home.
                Dim esperado As String = ChrW(27) & "[2J" & ChrW(27) & "[HA" & vbCrLf & "B" & vbCrLf & ChrW(7) & ChrW(7) & ChrW(27) & "[5i" & ChrW(5) & ChrW(27) & "[4i"
                Dim tela(esperado.Length - 1) As Byte, lidos As Integer
                terminal.ReceiveTimeout = 5000
                ' Read may return fewer bytes than asked, so the loop keeps reading until the full
                ' length arrives. The 5 s timeout turns a short stream into a failure instead of a
                ' hang.
                While lidos < tela.Length
                    lidos += terminal.GetStream().Read(tela, lidos, tela.Length - lidos)
                End While
                Assert.Equal(esperado, Text.Encoding.ASCII.GetString(tela))

                Dim limite As Date = Now.AddSeconds(5)
                ' Commands reach the handler asynchronously, so the test polls for up to five
                ' seconds.
                While recebidos.Count < 4 AndAlso Now < limite
                    Threading.Thread.Sleep(20)
                End While
                Assert.Equal({"0:12", "0:A", "0:B", "0:"}, recebidos)
                oColleter.FinalizaLeituraTeclado()
                ' Once reading is finished, writes to the channel return False.
                Assert.False(oColleter.LimpaTela(0))
            End Using
        End Using
        ouvinte.Stop()
    End Sub

End Class
