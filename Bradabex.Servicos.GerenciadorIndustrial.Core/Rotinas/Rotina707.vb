' Runs a keypad dialog that asks for a production order, then a production line, then a yes/no
' confirmation, and submits the pair as an XML request to operation 707. Fluxo holds the current
' step. ExecutaComandoTeclado validates input for that step, AtualizaTela redraws its prompt, and
' Sair reports whether the dialog is at its start or end step. After a save or a refusal, the
' dialog either ends or returns to the order prompt, depending on ExecucaoSimples.
Namespace Rotinas
    Public Class Rotina707
        Inherits RotinaBase

        Private Enum Fluxograma As Integer
            Inicio = 1
            OP = 2
            Linha = 3
            Confirma = 4
            ''' <summary>
            ''' Takes the next value, 5, after Confirma.
            ''' </summary>
            Fim
        End Enum


        Private Property LinhaProducao() As Integer
        Private Property Fluxo() As Fluxograma

        Public Overrides ReadOnly Property Inicio() As Integer
            Get
                Return Fluxograma.Inicio
            End Get
        End Property

        Public Overrides ReadOnly Property Atual() As Integer
            Get
                Return Fluxo
            End Get
        End Property

        Public Overrides ReadOnly Property Fim() As Integer
            Get
                Return Fluxograma.Fim
            End Get
        End Property

        Public Overrides ReadOnly Property MensagemSolicitaOrdemProducao() As String
            Get
                Return "OP P/INICIO"
            End Get
        End Property

        Public Overrides ReadOnly Property MensagemConfirmacao() As String
            Get
                Return "INICIA OP?"
            End Get
        End Property

        Public Overrides Function Inicializa() As Boolean
            ' Starts directly at the order prompt, skipping Inicio.
            Fluxo = Fluxograma.OP
            AtualizaTela()
            Return True
        End Function

        Public Overrides Function Sair() As Boolean
            Return (Fluxo = Fluxograma.Inicio OrElse Fluxo = Fluxograma.Fim)
        End Function

        Private Function OrdemProducaoExiste(ByVal Ordem As Int32) As Boolean
            ' The code treats a result of 1 as an existing order not yet started, 0 as missing, -1
            ' as already started, and anything else as incorrect. Each failure shows its own
            ' alert.
            Dim RetFuncao As Integer = Utils.CInt(Usuario.ExecutaFuncao(Funcoes.ValidaOrdemProducaoNaoIniciada, Ordem.ToString))
            If RetFuncao = 0 Then
                Usuario.Alerta("OP NAO EXISTE")
                Return False
            End If

            If RetFuncao = -1 Then
                Usuario.Alerta("OP JA INICIADA")
                Return False
            End If

            If RetFuncao <> 1 Then
                Usuario.Alerta("OP INCORRETA")
                Return False
            End If

            Return True
        End Function

        ''' <summary>
        ''' Builds an r707 element holding op and linha, closes it, and sends the document to
        ''' operation 707. Only a reply converting to 1 counts as success; otherwise the reply text
        ''' itself becomes the alert.
        ''' </summary>
        Private Function SalvaOrdemProducao() As Boolean
            Declaracao()
            NivelPai("r707")
            Elemento("op", OrdemProducao, True)
            Elemento("linha", LinhaProducao, True)
            Nivel()
            Dim sRetorno As String = Usuario.ExecutaOperacao(707, Me.Doc.OuterXml)
            If Utils.CInt(sRetorno) <> 1 Then
                Usuario.Alerta(sRetorno)
                Return False
            End If
            ' Clearing the order after a save means the next pass must enter a new one.
            OrdemProducao = 0
            Usuario.Alerta("* SALVO *")
            Return True
        End Function

        Public Overrides Sub MudaFluxo(ByVal incremento As Integer)
            ' Steps by plain arithmetic on the enum. For example, OP (2) plus 1 gives Linha (3),
            ' and Confirma (4) plus 1 gives Fim (5).
            Fluxo = CType(Fluxo + incremento, Fluxograma)
        End Sub

        Public Overrides Sub AtualizaTela()
            Usuario.LimpaTela()
            Select Case Fluxo
                Case Fluxograma.OP
                    Usuario.Escreve(Me.MensagemSolicitaOrdemProducao)
                Case Fluxograma.Linha
                    Usuario.Escreve("Informe Linha")
                Case Fluxograma.Confirma
                    Usuario.Escreve(Me.MensagemConfirmacao & vbCr & Me.ConfirmacaoSimNao)
            End Select
        End Sub

        ''' <summary>
        ''' At OP or Linha, True means the number was accepted and stored; the step itself is not
        ''' advanced here. Zero, treated as no entry, and rejected numbers return False.
        ''' </summary>
        Public Overrides Function ExecutaComandoTeclado(ByVal comando As String) As Boolean
            Dim Val As Int32 = Utils.CInt(comando)

            Select Case Fluxo
                Case Fluxograma.OP
                    If Val = 0 Then
                        Return False
                    End If

                    If Not OrdemProducaoExiste(Val) Then
                        Return False
                    End If

                    OrdemProducao = Val

                Case Fluxograma.Linha
                    If Val = 0 Then
                        Return False
                    End If

                    If Not LinhaExiste(Val) Then
                        Return False
                    End If

                    LinhaProducao = Val

                Case Fluxograma.Confirma
                    If Not ValorBooleanoValido(comando) Then
                        Return False
                    End If

                    ' A refusal and a successful save both set the next step directly and return
                    ' False. A failed save keeps the Confirma step, so the answer can be given
                    ' again.
                    If Not Confirmado(Val) Then
                        If ExecucaoSimples Then
                            Fluxo = Fluxograma.Fim
                        Else
                            Fluxo = Fluxograma.OP
                        End If
                        Return False
                    End If

                    If Not SalvaOrdemProducao() Then
                        Return False
                    End If
                    If ExecucaoSimples Then
                        Fluxo = Fluxograma.Fim
                    Else
                        Fluxo = Fluxograma.OP
                    End If
                    Return False
            End Select
            Return True
        End Function

        Public Overrides Function ExecutaFuncaoTeclado(ByVal funcao As Consts.FuncoesTeclados) As Boolean
            ' Only F3 is accepted; every other function key returns False.
            Return funcao = Consts.FuncoesTeclados.F3
        End Function

    End Class

End Namespace
