Imports Xunit

Public Class SessaoTests

    <Fact>
    Public Sub EntradaSaidaERecusaDeUsuario()
        Using oSessao As New Sessao(2, {"Rotina1=707"})
            With oSessao.Terminal
                .Digita("")
                .Espera("*    Bradabex    *")
                .Digita("", "1")
                .Espera("Senha")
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
        Using oSessao As New Sessao()
            oSessao.Entra(oSessao.Terminal)
            With oSessao.Terminal
                .Digita("A")
                .Espera("Topico de Ajuda")
                .Digita("2")
                .Espera("1-OPERADOR UM")
                .Digita("9")
                .Espera("QUALQUER")
                .Digita("50")
                .Espera("TOPICO INVALIDO")
                .Digita("C")
                .Espera("Rotina")
            End With
        End Using
    End Sub

End Class
