Imports Xunit

''' <summary>
''' Routine 708 on a terminal against the stand-in: recipe, items, instructions, custom fields,
''' confirmations, autoclave, item swap and routines loaded with F2.
''' </summary>
Public Class Rotina708Tests

    ''' <summary>
    ''' Every test built on this helper starts at the stage prompt of routine 708, logged in on the
    ''' first terminal with the given settings.
    ''' </summary>
    Private Shared Function Entra(ParamArray ajustes() As String) As Sessao
        Dim oSessao As New Sessao(ajustes)
        oSessao.Entra(oSessao.Terminal)
        oSessao.Terminal.Digita("708")
        oSessao.Terminal.Espera("Informe a Etapa")
        Return oSessao
    End Function

    <Fact>
    Public Sub ConfirmaEtapaComReceitaItensEInstrucao()
        Using oSessao = Entra()
            With oSessao.Terminal
                ' Stage 2 is expected to show MONTAGEM, and order 53 then leads to the first
                ' recipe quantity.
                .Digita("2")
                .Espera("MONTAGEM")
                .Digita("53")
                .Espera("Qtd Caixas")
                ' A "." at this prompt sends the ANSI printer sequence around ChrW(5) to the
                ' terminal.
                .Digita(".")
                .Espera(ChrW(27) & "[5i" & ChrW(5) & ChrW(27) & "[4i")
                ' Each recipe takes a quantity, a lot and a "1" to confirm it. Both entries appear
                ' in the output as rec id 1 (qtd 10, lot L1) and rec id 2 (qtd 2, lot L7).
                .Digita("10", "L1", "1")
                .Espera("Qtd Linha")
                .Digita("2", "L7", "1")
                .Espera("Informe a Funcao")
                ' Function 1 adds an item, here item 1, and "." prints again.
                .Digita("1", "1", ".")
                .Espera(ChrW(27) & "[5i" & ChrW(5) & ChrW(27) & "[4i")
                ' The quantity typed as "0,5" is saved as qtd="0.5". The item is saved with lot L7
                ' although no lot was typed for it, so the empty entry takes the last lot given.
                .Digita("0,5", "")
                .Espera("Informe o Lote")
                .Espera("Confirma Item?")
                .Digita("1", "")
                .Espera("Informe a Funcao")
                ' Instruction 99 is refused, and instruction 11 is accepted. It is saved as entry
                ' id 2, because items and instructions share one numbering.
                .Digita("2", "99")
                .Espera("INSTR NAO EXISTE")
                .Digita("11", "1", "")
                .Espera("Informe a Funcao")
                ' Function 9 ends the list and asks for production confirmation. The value 7 is
                ' refused as invalid, and "1" leads on to the order confirmation.
                .Digita("9")
                .Espera("Confirme Produc")
                .Digita("7")
                .Espera("ITEM INVALIDO")
                .Digita("1")
                .Espera("Confirma OP?")
                .Digita("1")
                .Espera("* SALVO *")
                .Espera("OP P/CONFIRMACAO")
            End With
            For Each parte In {"<op num=""53"" etapa=""2""", "<rec id=""1"" qtd=""10"" lote=""L1"" fat=""False"" />", "<rec id=""2"" qtd=""2"" lote=""L7""",
                               "<item id=""1"" tipo=""ITEM"" item=""1"" qtd=""0.5"" lote=""L7"" fat=""False"" />", "<item id=""2"" tipo=""INSTRUC"" inst=""11"" />"}
                Assert.Contains(parte, oSessao.Saida)
            Next
            ' Saving moves order 53 from stage 2 to stage 3.
            Assert.Equal(3, oSessao.Op(53)("etapa"))
        End Using
    End Sub

    <Fact>
    Public Sub SemMenuNemConfirmacoesComGerenciamentoEConfirmacaoDesligados()
        ' With both settings at 2 there is no function menu and no per-entry confirmation. Recipes
        ' become plain quantity and lot pairs: 10/L1, then 2/L7.
        Using oSessao = Entra("GerenciamentoItens=2", "ConfirmaItens=2")
            With oSessao.Terminal
                .Digita("2", "53")
                .Espera("Qtd Caixas")
                .Digita("10", "L1", "2", "L7")
                .Espera("Informe o Item")
                .Digita("1", "3", "", "1", "")
                .Espera("Confirme Produc")
                .Digita("1", "1")
                .Espera("* SALVO *")
            End With
            ' Tela holds everything shown during the test, so the prompts are proved never to have
            ' appeared.
            Assert.DoesNotContain("Confirma Rec?", oSessao.Terminal.Tela)
            Assert.DoesNotContain("Informe a Funcao", oSessao.Terminal.Tela)
            Assert.Equal(3, oSessao.Op(53)("etapa"))
        End Using
    End Sub

    <Fact>
    Public Sub EtapaFixaEFlexivelAjudaDaRotinaEConfirmacaoDeDesenhoETamanho()
        ' Etapa0=2 fixes the first terminal at stage 2, so no stage is asked. Etapa1=3;4 lets the
        ' second terminal take stage 3 or 4.
        Using oSessao As New Sessao(2, {"Etapa0=2", "Etapa1=3;4"})
            oSessao.Entra(oSessao.Terminal)
            With oSessao.Terminal
                .Digita("708")
                .Espera("MONTAGEM")
                .Espera("OP P/CONFIRMACAO")
                ' "A" with 101 is expected to show the fixed stage, and C returns to the order
                ' prompt.
                .Digita("A", "101")
                .Espera("ETAPA 2")
                .Digita("C")
                .Espera("OP P/CONFIRMACAO")
            End With
            oSessao.Entra(oSessao.Terminais(1), 2)
            With oSessao.Terminais(1)
                .Digita("708")
                .Espera("OP P/CONFIRMACAO")
                ' Order 52 does not fit the allowed stages. Order 54 is taken at stage 3, as the
                ' output shows, and ends at stage 4.
                .Digita("52")
                .Espera("ETAPA INCORRETA")
                .Digita("54")
                .Espera("Confirme Desenh")
                ' Drawing 11 is refused and 10 is accepted before the size is asked.
                .Digita("11")
                .Espera("DESENHO INVALIDO")
                .Digita("10")
                .Espera("Confirme Tamanh")
                .Digita("20", "1")
                .Espera("* SALVO *")
            End With
            Assert.Contains("<op num=""54"" etapa=""3""", oSessao.Saida)
            Assert.Equal(4, oSessao.Op(54)("etapa"))
        End Using
    End Sub

    <Fact>
    Public Sub CamposPersonalizadosConstantesESalvarDesligado()
        Using oSessao As New Sessao("Consts0=1", "Const0-1=0;4;9;A;7")
            ' A field of stage 0 is asked on every stage, after the stage's own fields.
            Dim oCampo As DataRow = oSessao.Servico.Dados.Tables("t0689").NewRow
            ' Each "column=value" pair is split at "=" to fill the new t0689 row. None of the
            ' values contain "=".
            For Each coluna In {"f0689rotina=708", "f0689idcampo=6", "f0689titulointegracao=Turno", "f0689tipo=2", "f0691obrigatorio=1", "f0392idetapaproducao=0"}
                oCampo(coluna.Split("="c)(0)) = coluna.Split("="c)(1)
            Next
            oSessao.Servico.Dados.Tables("t0689").Rows.Add(oCampo)
            oSessao.Entra(oSessao.Terminal)
            With oSessao.Terminal
                .Digita("708")
                .Digita("4", "55")
                .Espera("Observacao")
                .Digita("")
                .Espera("Peso Caixa")
                ' The weight 0 is not kept, while 12,5 is saved with its comma, unlike recipe
                ' quantities.
                .Digita("0", "12,5")
                .Espera("Validade DDMMAA")
                ' The date 310299 is refused because 31/02/99 does not exist. The date 311299 is
                ' accepted and saved as 31/12/99.
                .Digita("310299")
                .Espera("DDMMAA")
                .Digita("311299")
                .Espera("Lacrado")
                ' The value 3 at the yes/no field brings back "SIM=1, NAO=2", and 1 is saved as
                ' val 1.
                .Digita("3")
                .Espera("SIM=1, NAO=2")
                .Digita("1")
                .Espera("Cor")
                ' Colour 9 is refused as invalid and 2 is accepted.
                .Digita("9")
                .Espera("INVALIDO")
                .Digita("2")
                .Espera("Turno")
                .Digita("3")
                .Espera("Confirma OP?")
                .Digita("Z.", "1")
                .Espera("* SALVO *")
                For Each parte In {"<cpo cod=""2"" val=""12,5"" const="""" />", "<cpo cod=""3"" val=""31/12/99"" const="""" />",
                                   "<cpo cod=""4"" val=""1"" const="""" />", "<cpo cod=""5"" val="""" const=""102"" />", "<cpo cod=""6"" val=""3"" const="""" />", "<cpo cod=""9"" val="""" const=""7"" />"}
                    Assert.Contains(parte, oSessao.Saida)
                Next
                ' The first save writes no "Operacao 708" text, while the second save does.
                Assert.DoesNotContain("Operacao 708", oSessao.Saida)
                Assert.Equal(4, oSessao.Op(55)("etapa"))

                ' Observacao takes text; Peso Caixa keeps its last value; saving is on again.
                .Digita("55", "LOTE OK 7", "")
                .Espera("Validade DDMMAA")
                ' The date 010100 is accepted at once. The remaining answers fill the yes/no,
                ' colour and Turno fields.
                .Digita("010100", "2", "1", "3")
                .Espera("Confirma OP?")
                .Digita("Z.", "1")
                .Espera("* SALVO *")
            End With
            Assert.Contains("Operacao 708", oSessao.Saida)
            Assert.Contains("<cpo cod=""1"" val=""LOTE OK 7"" const="""" />", oSessao.Saida)
            ' Exactly two matches, one per save, show the weight reused after the empty entry.
            Assert.Equal(2, Text.RegularExpressions.Regex.Matches(oSessao.Saida, "<cpo cod=""2"" val=""12,5""").Count)
            Assert.Equal(3, oSessao.Op(55)("status"))
        End Using
    End Sub

    <Fact>
    Public Sub AutoclaveAbreEFechaRodadaEConfereBicos()
        ' Stage 6 is an autoclave stage with machine, nozzle and round fields 10, 11 and 12.
        ' Machine 1 has 4 nozzles and a forecast of 2:30.
        Using oSessao = Entra("Autoclave=1", "AutoclaveEtapas=6", "AutoclaveCampoMaquina=10", "AutoclaveCampoBico=11",
                              "AutoclaveCampoRodada=12", "Autoclave1-Bicos=4", "Autoclave1-Previsao=2:30")
            With oSessao.Terminal
                .Digita("6")
                .Espera("OP P/CONFIRMACAO")
                .Digita("B")
                .Espera("Nova Rotina")
                ' Routine 708.1 opens a round. The value 2 at the machine prompt is expected to
                ' bring up NAO, and machine 1 with confirmation saves it.
                .Digita("708.1")
                .Espera("Informe Maquina")
                .Digita("2")
                .Espera("NAO")
                .Digita("1", "1")
                .Espera("* SALVO *")
                .Espera("OP P/CONFIRMACAO")
                ' The forecast "2:30" is split into h="2" and m="30".
                Assert.Contains("<r708 cmd=""1""><cmaq>10</cmaq><crod>12</crod><maq>1</maq><prev h=""2"" m=""30"" /></r708>", oSessao.Saida)

                ' Nozzle 5 is above Autoclave1-Bicos=4, and the nozzle saved is 2.
                .Digita("57", "1", "5", "2")
                .Espera("Confirma OP?")
                .Digita("1")
                .Espera("OP P/CONFIRMACAO")
                Assert.Contains("<autoclave cmaq=""10"" cbic=""11"" maq=""1"" bic=""2"" />", oSessao.Saida)
                ' Nozzle 2 of machine 1 is already in the round, so order 62 is refused.
                .Digita("62", "1", "2")
                .Espera("JA UTILIZADO")
                .Digita("C", "C", "C")
                .Espera("Informe a Etapa")
                ' At stage 7, order 57 asks for the round to be finished first. Routine 708.2
                ' closes it, and the order then proceeds to Largura.
                .Digita("7", "57")
                .Espera("FAVOR FINALIZAR")
                .Digita("B", "708.2", "1", "1")
                .Espera("* SALVO *")
                .Digita("57")
                .Espera("Largura")
            End With
            ' The round row is left closed.
            Assert.Equal(0, oSessao.Servico.Dados.Tables("rodada").Rows(0)("aberta"))
        End Using
    End Sub

    <Fact>
    Public Sub TrocaAutomaticaPedeLarguraESubtamanho()
        ' Automatic item swap applies at stage 7 through field 20.
        Using oSessao = Entra("TrocaAutomatica=1", "TrocaEtapa=7", "TrocaCampo=20")
            With oSessao.Terminal
                .Digita("7", "58")
                .Espera("Largura")
                ' Width 50 is refused and 100 accepted. Of the two sub-sizes shown, 5 is refused
                ' and 2 accepted, and both values are saved on the order.
                .Digita("50")
                .Espera("VALOR INVALIDO")
                .Digita("100")
                .Espera("1:A 2:B")
                .Digita("5")
                .Espera("VALOR INVALIDO")
                .Digita("2")
                .Espera("Confirma OP?")
                .Digita("1")
                .Espera("* SALVO *")
            End With
            Assert.Contains("trocaDeItens-Tamanho=""100"" trocaDeItens-IndiceSubTamanho=""2""", oSessao.Saida)
        End Using
    End Sub

    <Fact>
    Public Sub F2CarregaOutraRotinaComAOrdemEF3Volta()
        Using oSessao = Entra()
            With oSessao.Terminal
                .Digita("2", "53")
                .Espera("Qtd Caixas")
                ' "B" with 709 opens the skip routine with order 53 already chosen. After saving,
                ' the test returns to this order's quantity prompt.
                .Digita("B", "709")
                .Espera("PULA OP?")
                .Digita("1")
                .Espera("* SALVO *")
                .Espera("Qtd Caixas")
                .Digita("C")
                .Espera("OP P/CONFIRMACAO")
                .Digita("C")
                .Espera("Informe a Etapa")
            End With
            ' The skip saved order 53 at stage 3.
            Assert.Equal(3, oSessao.Op(53)("etapa"))
        End Using
    End Sub

    <Fact>
    Public Sub RegrasDeQuantidadeConfirmacaoEExclusao()
        Using oSessao = Entra()
            With oSessao.Terminal
                ' Quantity 8 is below the minimum of 9 and 11,5 is above the maximum of 11, so
                ' both are refused before 9 is accepted. The next entry is capped at 3.
                .Digita("2", "53", "8")
                .Espera("MINIMO          9.000")
                .Digita("11,5")
                .Espera("MAXIMO          11.000")
                .Digita("9", "", "1", "5")
                .Espera("MAXIMO          3.000")
                .Digita("1", "", "3")
                .Espera("SIM=1, NAO=2")
                .Digita("1", "5", "1")
                .Espera("NENHUMA INSTR")
                .Digita("2", "1", "2", "1", "1", "3", "1", "1", "")
                .Digita("2", "12", "1", "")
                ' Function 4 removes entry 1.
                .Digita("4", "1")
                .Espera("EXCLUIDO COM")
                .Digita("9", "1", "1")
                .Espera("* SALVO *")
            End With
            ' The saved list numbers the remaining entries from 1, holding item 2 and instruction
            ' 12, and leaves out item 3.
            Assert.Contains("<item id=""1"" tipo=""ITEM"" item=""2"" qtd=""1""", oSessao.Saida)
            Assert.Contains("<item id=""2"" tipo=""INSTRUC"" inst=""12"" />", oSessao.Saida)
            Assert.DoesNotContain("item=""3""", oSessao.Saida)
        End Using
    End Sub

End Class
