Imports Bradabex.Servicos.GerenciadorIndustrial.Core.Consts

Namespace Rotinas

    Public Class Rotina755
        Inherits RotinaBase

        ''' <summary>
        ''' Steps run in declaration order, and MudaFluxo adds its increment to the current step, so
        ''' reordering members changes navigation. Inicio and Fim both end the routine (see Sair).
        ''' </summary>
        Private Enum Fluxograma
            Inicio = 1
            OP
            ItemVenda
            Linha
            Etapa
            Tamanho
            Confirma
            Fim
        End Enum

        Private Property ItemVenda() As Integer
        Private Property LinhaProducao() As Integer
        Private Property EtapaProducao() As Integer
        Private Property UtilizaTroca() As Boolean
        Private Property Tamanho() As Integer
        ''' <summary>
        ''' Label shown as the prompt on the Tamanho step. It is loaded only when UtilizaTroca is
        ''' on.
        ''' </summary>
        Private Property TamanhoNome() As String
        Private Property Fluxo() As Fluxograma

        Public Overrides ReadOnly Property Inicio() As Integer
            Get
                Inicio = Fluxograma.Inicio
            End Get
        End Property

        Public Overrides ReadOnly Property Atual() As Integer
            Get
                Atual = Fluxo
            End Get
        End Property

        Public Overrides ReadOnly Property Fim() As Integer
            Get
                Fim = Fluxograma.Fim
            End Get
        End Property

        Public Overrides ReadOnly Property MensagemSolicitaOrdemProducao() As String
            Get
                MensagemSolicitaOrdemProducao = "OP P/TROCA"
            End Get
        End Property

        Public Overrides ReadOnly Property MensagemConfirmacao() As String
            Get
                MensagemConfirmacao = "TROCAR OP?"
            End Get
        End Property

        Public Overrides Function Inicializa() As Boolean

            ' Inicializa a thread
            '

            Fluxo = Fluxograma.OP
            AtualizaTela()

            ' Only a setting of exactly 1 turns on the size step and the tamanho element in the
            ' saved request.
            UtilizaTroca = Utils.CInt(Utils.Config("TrocaAutomatica")) = 1

            If UtilizaTroca Then
                TamanhoNome = Usuario.ExecutaFuncao(Funcoes.ConsultaNomeCampoPersonalizado, Utils.Config("TrocaCampo"))
                ' An empty label would leave the size prompt blank, so startup fails instead.
                If String.Equals(TamanhoNome, String.Empty) Then
                    Usuario.Alerta("CONF TROCA AUTO" & vbCr & "INVALIDA")
                    Inicializa = False : Exit Function
                End If
            End If

            Inicializa = True
        End Function

        Public Overrides Function Sair() As Boolean

            ' Verifica se o thread deve ser encerrado
            '

            Sair = (Fluxo = Fluxograma.Inicio) OrElse (Fluxo = Fluxograma.Fim)
        End Function

        Private Function OrdemProducaoExiste(ByVal Ordem As Integer) As Boolean

            ' Verifica se a ordem de producao existe
            '

            If Utils.CInt(Usuario.ExecutaFuncao(Funcoes.ValidaPermissaoOrdemProducaoTrocar, Ordem.ToString)) <> 1 Then
                Usuario.Alerta("OP NAO LIBERADA" & vbCr & "PARA TROCA")
                OrdemProducaoExiste = False : Exit Function
            End If

            OrdemProducaoExiste = True
        End Function

        Private Function ItemVendaExiste(ByVal Item As Integer) As Boolean

            ' Verifica se o item de venda existe
            '

            If Utils.CInt(Usuario.ExecutaFuncao(Funcoes.ValidaItemVenda, Item.ToString)) <> 1 Then
                Usuario.Alerta("ITEM DE VENDA" & vbCr & "NAO ENCONTRADO")
                ItemVendaExiste = False : Exit Function
            End If

            ItemVendaExiste = True
        End Function

        ''' <summary>
        ''' Only a server reply of 0 rejects; unlike the other checks, any nonzero reply is
        ''' accepted. The request is "item;size", e.g. item 1203 and size 4 give "1203;4", so
        ''' ItemVenda must already be set, which the step order ensures.
        ''' </summary>
        Private Function ValidaTamanhoItemVenda(ByVal Tamanho As Integer) As Boolean

            ' Verifica se o tamanho do item de venda é valido
            '

            If Utils.CInt(Usuario.ExecutaFuncao(Funcoes.ValidaTamanhoItemVendaTrocaOrdemProducao, ItemVenda.ToString & ";" & Tamanho.ToString)) = 0 Then
                Usuario.Alerta("VALOR INVALIDO")
                ValidaTamanhoItemVenda = False : Exit Function
            End If

            ValidaTamanhoItemVenda = True
        End Function

        Private Function SalvaOrdemProducao() As Boolean

            ' Salva as alterações realizadas na ordem de producao
            '

            Declaracao()
            NivelPai("r755")
            Elemento("op", OrdemProducao, True)
            Elemento("itemvenda", ItemVenda, True)
            Elemento("linha", LinhaProducao, True)
            Elemento("etapa", EtapaProducao, True)
            ' Sent only when the size step ran, since Tamanho is never reset and may still hold an
            ' earlier value.
            If UtilizaTroca Then Elemento("tamanho", Tamanho, True)
            Nivel()

            Dim RetornoServico As String = Usuario.ExecutaOperacao(755, Doc.OuterXml)

            ' Any reply other than 1 is shown to the operator as the error text, and the entered
            ' values are kept for another attempt.
            If Utils.CInt(RetornoServico) <> 1 Then
                Usuario.Alerta(RetornoServico)
                SalvaOrdemProducao = False : Exit Function
            End If

            OrdemProducao = 0 ' Para evitar que seja confirmado por engano ou sem querer

            Usuario.Alerta("* SALVO *")

            SalvaOrdemProducao = True
        End Function

        Public Overrides Sub MudaFluxo(ByVal incremento As Integer)

            Fluxo += incremento
        End Sub

        Public Overrides Sub AtualizaTela()
            Usuario.LimpaTela()

            Select Case Fluxo
                Case Fluxograma.OP
                    Usuario.Escreve(MensagemSolicitaOrdemProducao)
                Case Fluxograma.ItemVenda
                    Usuario.Escreve("Informe Venda")
                Case Fluxograma.Linha
                    Usuario.Escreve("Informe Linha")
                Case Fluxograma.Etapa
                    Usuario.Escreve("Informe Etapa")
                Case Fluxograma.Tamanho
                    Usuario.Escreve(TamanhoNome)
                Case Fluxograma.Confirma
                    Usuario.Escreve(MensagemConfirmacao & vbCr & ConfirmacaoSimNao)
            End Select
        End Sub

        Public Overrides Function ExecutaComandoTeclado(ByVal comando As String) As Boolean

            Dim nComando As Integer = Utils.CInt(comando)

            Select Case Fluxo
                Case Fluxograma.OP
                    ' Zero is refused at every input step, so 0 is never stored as an order, item,
                    ' line, stage or size.
                    If nComando = 0 Then ExecutaComandoTeclado = False : Exit Function

                    If Not OrdemProducaoExiste(nComando) Then
                        ExecutaComandoTeclado = False : Exit Function
                    End If

                    OrdemProducao = nComando
                Case Fluxograma.ItemVenda
                    If nComando = 0 Then ExecutaComandoTeclado = False : Exit Function

                    If Not ItemVendaExiste(nComando) Then
                        ExecutaComandoTeclado = False : Exit Function
                    End If

                    ItemVenda = nComando
                Case Fluxograma.Linha
                    If nComando = 0 Then ExecutaComandoTeclado = False : Exit Function

                    If Not LinhaExiste(nComando) Then
                        ExecutaComandoTeclado = False : Exit Function
                    End If

                    LinhaProducao = nComando
                Case Fluxograma.Etapa
                    If nComando = 0 Then ExecutaComandoTeclado = False : Exit Function

                    ' The stage is checked against the line chosen in the previous step.
                    If Not EtapaExiste(LinhaProducao, nComando) Then
                        ExecutaComandoTeclado = False : Exit Function
                    End If

                    EtapaProducao = nComando

                    ' Without size switching, jump straight to Confirma and return False so the
                    ' Tamanho step is bypassed.
                    If Not UtilizaTroca Then
                        Fluxo = Fluxograma.Confirma
                        ExecutaComandoTeclado = False : Exit Function
                    End If
                Case Fluxograma.Tamanho
                    If nComando = 0 Then ExecutaComandoTeclado = False : Exit Function

                    If Not ValidaTamanhoItemVenda(nComando) Then
                        ExecutaComandoTeclado = False : Exit Function
                    End If

                    Tamanho = nComando
                Case Fluxograma.Confirma
                    ' Checked on the raw text before nComando is taken as yes or no.
                    If Not ValorBooleanoValido(comando) Then
                        ExecutaComandoTeclado = False : Exit Function
                    End If

                    If Not Confirmado(nComando) Then
                        ' Declining goes back to order entry for another order, or ends the
                        ' routine when ExecucaoSimples is set.
                        If ExecucaoSimples Then Fluxo = Fluxograma.Fim Else Fluxo = Fluxograma.OP
                        ExecutaComandoTeclado = False : Exit Function
                    End If

                    ' On a failed save the step stays at Confirma.
                    If Not SalvaOrdemProducao() Then
                        ExecutaComandoTeclado = False : Exit Function
                    End If

                    If ExecucaoSimples Then Fluxo = Fluxograma.Fim Else Fluxo = Fluxograma.OP

                    ExecutaComandoTeclado = False : Exit Function
            End Select

            ExecutaComandoTeclado = True
        End Function

        Public Overrides Function ExecutaFuncaoTeclado(ByVal funcao As FuncoesTeclados) As Boolean

            ' Executa a função tecla
            '

            ExecutaFuncaoTeclado = False

            Select Case funcao
                Case FuncoesTeclados.F3
                    ' Voltar uma etapa
                    Select Case Fluxo
                        ' Tamanho was skipped when UtilizaTroca is off, so going back from
                        ' Confirma must land on Etapa directly.
                        Case Fluxograma.Confirma
                            If Not UtilizaTroca Then
                                Fluxo = Fluxograma.Etapa
                                ExecutaFuncaoTeclado = False : Exit Function
                            End If
                    End Select

                    ' Returned for every other F3 case.
                    ExecutaFuncaoTeclado = True
            End Select
        End Function

    End Class

End Namespace
