Imports Xunit

''' <summary>
''' Routines 707 and 709-712 and 755 on a terminal, against the stand-in's data.
''' </summary>
Public Class RotinasTests

    ''' <summary>
    ''' The helper logs in and types the routine code but waits for nothing, so each test checks its
    ''' own prompt.
    ''' </summary>
    Private Shared Function Entra(ByVal rotina As String, ParamArray ajustes() As String) As Sessao
        Dim oSessao As New Sessao(ajustes)
        oSessao.Entra(oSessao.Terminal)
        oSessao.Terminal.Digita(rotina)
        Return oSessao
    End Function

    <Fact>
    Public Sub Rotina707IniciaAOrdem()
        Using oSessao = Entra("707")
            With oSessao.Terminal
                .Espera("OP P/INICIO")
                ' Order 52 is refused as already started. Order 51 asks for a line.
                .Digita("52")
                .Espera("OP JA INICIADA")
                .Digita("51")
                .Espera("Informe Linha")
                .Digita("1")
                .Espera("INICIA OP?")
                ' An empty answer at the start confirmation is not taken. Instead it brings back
                ' the "SIM=1, NAO=2" hint.
                .Digita("")
                .Espera("SIM=1, NAO=2")
                .Digita("1")
                .Espera("* SALVO *")
                .Espera("OP P/INICIO")
            End With
            Assert.Equal({2, 1, 1}, {oSessao.Op(51)("status"), oSessao.Op(51)("linha"), oSessao.Op(51)("etapa")})
            Assert.Contains("<r707><op>51</op><linha>1</linha></r707>", oSessao.Saida)
        End Using
    End Sub

    <Fact>
    Public Sub Rotina709PulaAEtapa()
        Using oSessao = Entra("709")
            With oSessao.Terminal
                .Espera("OP P/PULO")
                ' Order 51 may not be skipped, while order 52 moves to stage 2.
                .Digita("51")
                .Espera("NAO PODE PULAR")
                .Digita("52")
                .Espera("PULA OP?")
                .Digita("1")
                .Espera("* SALVO *")
                .Espera("OP P/PULO")
            End With
            Assert.Equal(2, oSessao.Op(52)("etapa"))
        End Using
    End Sub

    <Fact>
    Public Sub Rotina710EstornaAEtapaOuUmaEtapaDada()
        Using oSessao = Entra("710")
            With oSessao.Terminal
                .Espera("OP P/ESTORNO")
                ' Order 52 may not be reversed. Order 60 goes back to stage 1.
                .Digita("52")
                .Espera("NAO PODE ESTORNA")
                .Digita("60")
                .Espera("ESTORNA OP?")
                .Digita("1")
                .Espera("OP P/ESTORNO")
                Assert.Equal(1, oSessao.Op(60)("etapa"))
                ' The number after the dot names the stage to reverse, here 5, which the output
                ' records. The stage-usage rows of order 55 are removed, and the order's stage
                ' reads 4.
                .Digita("55.5")
                .Espera("ESTORNA OP?")
                .Digita("1")
                .Espera("OP P/ESTORNO")
            End With
            Assert.Contains("<estorno etapa=""5"" />", oSessao.Saida)
            Assert.Empty(oSessao.Servico.Dados.Tables("etapausada").Select("op = 55"))
            Assert.Equal(4, oSessao.Op(55)("etapa"))
        End Using
    End Sub

    <Fact>
    Public Sub Rotina711ReprocessaEmNovaEtapa()
        Using oSessao = Entra("711")
            With oSessao.Terminal
                .Espera("OP P/REPROCESSO")
                ' Order 52 is refused for reprocessing. Order 56 passes through the function menu,
                ' and 9 leads to the new stage.
                .Digita("52")
                .Espera("REPROCESSAR")
                .Digita("56")
                .Espera("Informe a Funcao")
                .Digita("9")
                .Espera("Nova Etapa")
                .Digita("2")
                .Espera("REPROCESSA OP?")
                .Digita("1")
                .Espera("OP P/REPROCESSO")
            End With
            ' Reprocessing leaves order 56 at status 2, on the stage typed.
            Assert.Equal({2, 2}, {oSessao.Op(56)("status"), oSessao.Op(56)("etapa")})
        End Using
    End Sub

    <Fact>
    Public Sub Rotina712RecusaComCodigo()
        Using oSessao = Entra("712")
            With oSessao.Terminal
                .Espera("OP P/RECUSA")
                .Digita("55")
                .Espera("Informe a Funcao")
                .Digita("9")
                .Espera("Codigo Recusa")
                ' Code 99 is refused. Code 31 is stored in the order's recusa field with status 4.
                .Digita("99")
                .Espera("CODIGO INVALIDO")
                .Digita("31")
                .Espera("RECUSA OP?")
                .Digita("1")
                .Espera("OP P/RECUSA")
            End With
            Assert.Equal({4, 31}, {oSessao.Op(55)("status"), oSessao.Op(55)("recusa")})
        End Using
    End Sub

    <Fact>
    Public Sub Rotina755TrocaOItem()
        Using oSessao = Entra("755")
            With oSessao.Terminal
                .Espera("OP P/TROCA")
                ' Order 56 is refused for a swap and order 52 accepted.
                .Digita("56")
                .Espera("PARA TROCA")
                .Digita("52")
                .Espera("Informe Venda")
                ' Sale 999 is not found. The second entry, 501, answers the repeated prompt.
                .Digita("999", "501")
                .Espera("NAO ENCONTRADO")
                .Espera("Informe Linha")
                .Digita("2", "6")
                .Espera("TROCAR OP?")
                .Digita("1")
                .Espera("OP P/TROCA")
            End With
            Assert.Equal({501, 2, 6}, {oSessao.Op(52)("itemvenda"), oSessao.Op(52)("linha"), oSessao.Op(52)("etapa")})
        End Using
    End Sub

    <Fact>
    Public Sub Rotina755ComTrocaAutomaticaPedeOTamanho()
        ' With automatic swap on field 20, a width is asked after the line and stage.
        Using oSessao = Entra("755", "TrocaAutomatica=1", "TrocaCampo=20")
            With oSessao.Terminal
                .Espera("OP P/TROCA")
                .Digita("52", "501", "2", "6")
                .Espera("Largura")
                ' Width 9 is refused and 2 accepted, and it is saved both in the output and on the
                ' order.
                .Digita("9")
                .Espera("VALOR INVALIDO")
                .Digita("2")
                .Espera("TROCAR OP?")
                .Digita("1")
                .Espera("OP P/TROCA")
            End With
            Assert.Contains("<tamanho>2</tamanho>", oSessao.Saida)
            Assert.Equal(2, oSessao.Op(52)("tamanho"))
        End Using
    End Sub

End Class
