Imports Bradabex.Servicos.GerenciadorIndustrial.Core.Consts

Namespace Rotinas

    Public Class Rotina712
        Inherits Rotina708

        Public Overrides ReadOnly Property MensagemSolicitaOrdemProducao() As String
            Get
                MensagemSolicitaOrdemProducao = "OP P/RECUSA"
            End Get
        End Property
        Public Overrides ReadOnly Property MensagemConfirmacao() As String
            Get
                MensagemConfirmacao = "RECUSA OP?"
            End Get
        End Property
        Public Overrides Function Inicializa() As Boolean

            ' A present value other than "1" turns item selection off.
            UtilizaItens = Utilitarios.Config.CampoLógico("GerenciamentoItensRotina712", True) ' Por padrão exibe a tela de selecão de itens
            UtilizaEtapas = False
            ' Set before MyBase.Inicializa so the base starts with rejection mode on.
            UtilizaRecusa = True

            Inicializa = MyBase.Inicializa()
        End Function

        ''' <summary>
        ''' 1 allows the rejection, 0 and -1 give their own alerts, and any other reply is reported
        ''' as an incorrect order.
        ''' </summary>
        Private Function ValidaPermissaoOrdemProducaoRecusar(ByVal Ordem As Integer, ByVal Params() As String) As Boolean

            ' Verifica se o usuario tem permissao para recusar a ordem de producao
            '

            Select Case Utils.CInt(Usuario.ExecutaFuncao(Funcoes.ValidaPermissaoOrdemProducaoRecusar, Ordem.ToString))
                Case 0
                    Usuario.Alerta("OP NAO EXISTE")
                    ValidaPermissaoOrdemProducaoRecusar = False

                Case -1
                    Usuario.Alerta("OP NAO PODE" & vbCr & "RECUSAR")
                    ValidaPermissaoOrdemProducaoRecusar = False

                Case 1
                    ValidaPermissaoOrdemProducaoRecusar = True

                Case Else
                    Usuario.Alerta("OP INCORRETA")
                    ValidaPermissaoOrdemProducaoRecusar = False
            End Select
        End Function

        Protected Overrides Function OrdemProducaoExiste(ByVal ordem As Integer, ByVal params() As String) As Boolean

            ' A OP so pode ser recusada quando ja estiver finalizada
            '

            If Not ValidaPermissaoOrdemProducaoRecusar(ordem, params) Then OrdemProducaoExiste = False : Exit Function

            ' Loads the order's current stage into Etapa for the steps that follow.
            Dim OPEtapas As Integer = Utils.CInt(Usuario.ExecutaFuncao(Funcoes.ConsultaEtapaOrdemProducao, ordem.ToString))
            Me.Etapa = Usuario.Etapa(OPEtapas)

            OrdemProducaoExiste = True

        End Function

    End Class

End Namespace
