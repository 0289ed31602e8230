Imports Xunit

Public Class SessaoTests

    <Fact>
    Public Sub EntradaSaidaERecusaDeUsuario()
        ' Rotina1=707 sends channel 1 straight into routine 707 after login. The first terminal,
        ' with the same user, instead gets the routine prompt.
        Using oSessao As New Sessao(2, {"Rotina1=707"})
            With oSessao.Terminal
                .Digita("")
                .Espera("*    Bradabex    *")
                .Digita("", "1")
                .Espera("Senha")
                ' A wrong password is refused and returns to the user prompt.
                .Digita("9")
                .Espera("USUARIO INVALIDO")
                .Espera("Usuario")
                .Digita("1", "1")
                .Espera("Rotina")
                Assert.Equal("OPERADOR UM", oSessao.Controlador.Usuarios(0).NomeUsuario)
            End With
            With oSessao.Terminais(1)
                .Digita("")
                .Espera("Bradabex")
                ' The same user on the second terminal is held at the password prompt while
                ' connected elsewhere. Once the first terminal leaves with C, password 1 is
                ' accepted there.
                .Digita("", "1", "1")
                .Espera("JA CONECTADO")
                .Espera("Senha")
                oSessao.Terminal.Digita("C")
                oSessao.Terminal.Espera("Usuario")
                Assert.False(oSessao.Controlador.Usuarios(0).Conectado)
                .Digita("1")
                .Espera("INICIO OP")
                .Espera("OP P/INICIO")
            End With
        End Using
    End Sub

    <Fact>
    Public Sub Ajuda()
        ' A user timer of 0 is raised to the 300 ms floor.
        Using oSessao As New Sessao("TemporizadorUsuario=0")
            With oSessao.Terminal
                ' Before login no stages are loaded: topic 8 shows only the order's stage number.
                .Digita("")
                .Espera("Bradabex")
                ' Typing "A" then "8.53" asks help topic 8 for order 53.
                .Digita("", "A", "8.53")
                .Espera("OP ETAPA           2")
                .Digita("C")
                .Espera("Usuario")
                .Digita("1", "1")
                .Espera("Rotina")
                ' After login, topic 2 lists the users and topic 9 shows a text containing
                ' QUALQUER.
                .Digita("A")
                .Espera("Topico de Ajuda")
                .Digita("2")
                .Espera("1-OPERADOR UM")
                .Digita("9")
                .Espera("QUALQUER")
                ' A line longer than the display goes out without padding, cut at two rows.
                .Digita("50.12345678901234567")
                ' Topic 50 is invalid, and the message repeats the topic and what followed the
                ' dot, cut short.
                .Espera("TOPICO INVALIDO 50-123456789012")
                .Digita("C")
                .Espera("Rotina")
            End With
        End Using
    End Sub

End Class
