Imports Bradabex.Servicos.GerenciadorIndustrial.Core.Consts

Namespace Rotinas

    Public Class Rotina709
        Inherits Rotina708

        Public Overrides ReadOnly Property MensagemSolicitaOrdemProducao() As String
            Get
                MensagemSolicitaOrdemProducao = "OP P/PULO"
            End Get
        End Property
        Public Overrides ReadOnly Property MensagemConfirmacao() As String
            Get
                MensagemConfirmacao = "PULA OP?"
            End Get
        End Property
        ''' <summary>
        ''' Flags are set before MyBase.Inicializa so the base starts with stage and item entry
        ''' turned off.
        ''' </summary>
        Public Overrides Function Inicializa() As Boolean
            UtilizaEtapas = False
            UtilizaItens = False
            Inicializa = MyBase.Inicializa()
        End Function

        ''' <summary>
        ''' Reply codes: 1 allows the skip, 0 means the order does not exist, -1 means it cannot be
        ''' skipped, and anything else is reported as an incorrect order.
        ''' </summary>
        Private Function ValidaPermissaoOrdemProducaoPular(ByVal Ordem As Integer, ByVal Params() As String) As Boolean

            ' Verifica se o usuario tem permissao para pular uma Ordem de Producao
            '

            Select Case Utils.CInt(Usuario.ExecutaFuncao(Funcoes.ValidaPermissaoOrdemProducaoPular, Ordem.ToString))
                Case 0
                    Usuario.Alerta("OP NAO EXISTE")
                    ValidaPermissaoOrdemProducaoPular = False

                Case -1
                    Usuario.Alerta("NAO PODE PULAR")
                    ValidaPermissaoOrdemProducaoPular = False

                Case 1
                    ValidaPermissaoOrdemProducaoPular = True

                Case Else
                    Usuario.Alerta("OP INCORRETA")
                    ValidaPermissaoOrdemProducaoPular = False
            End Select
        End Function

        ''' <summary>
        ''' The skip permission check stands in for the existence check.
        ''' </summary>
        Protected Overrides Function OrdemProducaoExiste(ByVal ordem As Integer, ByVal params() As String) As Boolean
            OrdemProducaoExiste = ValidaPermissaoOrdemProducaoPular(ordem, params)
        End Function

    End Class

End Namespace
