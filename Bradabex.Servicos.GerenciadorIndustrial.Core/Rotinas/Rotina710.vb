Imports Bradabex.Servicos.GerenciadorIndustrial.Core.Consts

Namespace Rotinas

    Public Class Rotina710
        Inherits Rotina708

        ''' <summary>
        ''' Both are reset on every order check, so a fixed stage from an earlier order is never
        ''' carried into the next save.
        ''' </summary>
        Private Property UtilizaEstornoFixo() As Boolean = False
        Private Property EtapaEstorno() As Integer = 0


        Public Overrides ReadOnly Property MensagemSolicitaOrdemProducao() As String
            Get
                MensagemSolicitaOrdemProducao = "OP P/ESTORNO"
            End Get
        End Property
        Public Overrides ReadOnly Property MensagemConfirmacao() As String
            Get
                MensagemConfirmacao = "ESTORNA OP?"
            End Get
        End Property
        Public Overrides Function Inicializa() As Boolean
            UtilizaEtapas = False
            UtilizaItens = False
            Inicializa = MyBase.Inicializa()
        End Function

        Private Function ValidaPermissaoOrdemProducaoEstornar(ByVal Ordem As Integer, ByVal Params() As String) As Boolean

            ' Verifica se o usuario tem permissao para estornar uma Ordem de Producao
            '

            Select Case Utils.CInt(Usuario.ExecutaFuncao(Funcoes.ValidaPermissaoOrdemProducaoEstornar, Ordem.ToString))
                Case 0
                    Usuario.Alerta("OP NAO EXISTE")
                    ValidaPermissaoOrdemProducaoEstornar = False

                Case -1
                    Usuario.Alerta("NAO PODE ESTORNA")
                    ValidaPermissaoOrdemProducaoEstornar = False

                Case 1
                    ValidaPermissaoOrdemProducaoEstornar = True

                Case Else
                    Usuario.Alerta("OP INCORRETA")
                    ValidaPermissaoOrdemProducaoEstornar = False
            End Select
        End Function

        Protected Overrides Function OrdemProducaoExiste(ByVal ordem As Integer, ByVal params() As String) As Boolean

            ' Verifica se a ordem de producao existe
            '

            UtilizaEstornoFixo = False
            EtapaEstorno = 0

            If Not ValidaPermissaoOrdemProducaoEstornar(ordem, params) Then OrdemProducaoExiste = False : Exit Function


            ' When given, params(0) names one stage to reverse, and only a positive value is
            ' accepted.
            If params.Length > 0 Then
                ' Se foi enviado parametro, possui a opção de estorno de etapas especificas
                '
                If Utils.CInt(params(0)) > 0 Then
                    ' The server must answer exactly -2 for the stage to be accepted. Every other
                    ' reply rejects it.
                    If Utils.CInt(Usuario.ExecutaFuncao(Funcoes.ValidaEtapaAvulsaOrdemProducao, ordem.ToString & ";" & params(0))) <> -2 Then
                        Usuario.Alerta("ETAPA INVALIDA" & vbCr & "OU NAO UTILIZAD")
                        OrdemProducaoExiste = False : Exit Function
                    End If
                    UtilizaEstornoFixo = True
                    EtapaEstorno = Utils.CInt(params(0))
                Else
                    ' Zero or negative values stop here, with the entered text shown in the alert.
                    Usuario.Alerta("ETAPA " & params(0) & vbCr & "INVALIDA")
                    OrdemProducaoExiste = False : Exit Function
                End If
            End If

            OrdemProducaoExiste = True
        End Function

        ''' <summary>
        ''' Adds an estorno element with an etapa attribute, e.g. etapa="12" for stage 12, only when
        ''' a fixed stage was accepted.
        ''' </summary>
        Protected Overrides Sub PersonalizaOrdemProducaoAntesSalvar()
            If UtilizaEstornoFixo Then
                Nivel("estorno")
                Atributo("etapa", EtapaEstorno)
                Nivel()
            End If
        End Sub

    End Class

End Namespace
