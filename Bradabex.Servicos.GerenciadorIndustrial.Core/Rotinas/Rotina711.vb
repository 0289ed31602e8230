Imports Bradabex.Servicos.GerenciadorIndustrial.Core.Consts

Namespace Rotinas

    Public Class Rotina711
        Inherits Rotina708

        Public Overrides ReadOnly Property MensagemSolicitaOrdemProducao() As String
            Get
                MensagemSolicitaOrdemProducao = "OP P/REPROCESSO"
            End Get
        End Property
        Public Overrides ReadOnly Property MensagemConfirmacao() As String
            Get
                MensagemConfirmacao = "REPROCESSA OP?"
            End Get
        End Property
        Public Overrides Function Inicializa() As Boolean

            ' Item management is on when GerenciamentoItensRotina711 is absent. A present value
            ' turns it on only when it is "1".
            UtilizaItens = Utilitarios.Config.CampoLógico("GerenciamentoItensRotina711", True)
            UtilizaEtapas = False
            ' All flags are set before MyBase.Inicializa so the base starts with them in place.
            UtilizaNovaLinhaEtapa = True
            UtilizaApenasNovaEtapa = True

            Return MyBase.Inicializa()
        End Function

        ''' <summary>
        ''' Reply codes: 1 allows, 0 means the order does not exist, -1 means it cannot be
        ''' reprocessed, and any other value is an incorrect order.
        ''' </summary>
        Private Function ValidaPermissaoOrdemProducaoReprocessar(ByVal Ordem As Integer, ByVal Params() As String) As Boolean

            ' Verifica se o usuario tem permissao para reprocessar a ordem de producao
            '

            Select Case Utils.CInt(Usuario.ExecutaFuncao(Funcoes.ValidaPermissaoOrdemProducaoReprocessar, Ordem.ToString))
                Case 0
                    Usuario.Alerta("OP NAO EXISTE")
                    ValidaPermissaoOrdemProducaoReprocessar = False

                Case -1
                    Usuario.Alerta("OP NAO PODE" & vbCr & "REPROCESSAR")
                    ValidaPermissaoOrdemProducaoReprocessar = False

                Case 1
                    ValidaPermissaoOrdemProducaoReprocessar = True

                Case Else
                    Usuario.Alerta("OP INCORRETA")
                    ValidaPermissaoOrdemProducaoReprocessar = False
            End Select
        End Function

        ''' <summary>
        ''' Only a server reply of 0 rejects. The request is "order;stage", e.g. order 5021 and
        ''' stage 3 give "5021;3".
        ''' </summary>
        Protected Overrides Function EtapaProducaoValida(ByVal Etapa As Integer) As Boolean

            ' Faz a validação se a ETAPA ou OPERAÇÂO existe e se o usuario tem permissao para baixar.
            '

            If Utils.CInt(Usuario.ExecutaFuncao(Funcoes.ValidaPermissaoEtapaAnteriorOrdemProducao, OrdemProducao.ToString & ";" & Etapa.ToString)) = 0 Then
                Usuario.Alerta("ETAPA INVALIDA")
                EtapaProducaoValida = False : Exit Function
            End If

            EtapaProducaoValida = True
        End Function

        Protected Overrides Function OrdemProducaoExiste(ByVal ordem As Integer, ByVal params() As String) As Boolean

            ' A OP so deve ser reprocessada quando ja estiver finalizada
            '

            If Not ValidaPermissaoOrdemProducaoReprocessar(ordem, params) Then OrdemProducaoExiste = False : Exit Function

            ' The order's current stage is loaded into Etapa so the later steps work from it.
            Dim OPEtapas As Integer = Utils.CInt(Usuario.ExecutaFuncao(Funcoes.ConsultaEtapaOrdemProducao, ordem.ToString))
            Me.Etapa = Usuario.Etapa(OPEtapas)

            OrdemProducaoExiste = True

        End Function

    End Class

End Namespace
