' Runs the keypad dialog that closes an autoclave run. It checks the Autoclave switch and the
' user's access steps, asks for a machine with a positive -Bicos setting, asks for confirmation,
' and posts an r708 request with command 2 to operation 708. Unlike the opening command, it sends
' no run field and no time forecast. The dialog ends after the confirmation step whatever the
' answer, unless the save fails.
Namespace Rotinas
    Public Class Rotina708Comando002
        Inherits ComandoBase

        Private Enum Fluxograma As Integer
            Inicio = 1
            Maquina = 2
            Confirma = 3
            ''' <summary>
            ''' Implicitly 4.
            ''' </summary>
            Fim
        End Enum

        ''' <summary>
        ''' Field number read from AutoclaveCampoMaquina in Inicializa and sent as cmaq.
        ''' </summary>
        Private Property CampoMaquina() As Int32
        Private Property Maquina() As Int32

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
                Return String.Empty
            End Get
        End Property
        Public Overrides ReadOnly Property MensagemConfirmacao() As String
            Get
                Return "FECHA RODADA?"
            End Get
        End Property

        Public Overrides ReadOnly Property Comando() As Integer
            Get
                Return 2
            End Get
        End Property

        Public Overrides ReadOnly Property TituloComando() As String
            Get
                Return "FECHA RODADA" & vbCr & "AUTOCLAVE"
            End Get
        End Property

        Public Overrides Function Inicializa() As Boolean
            ' Refused unless the Autoclave setting converts to exactly 1.
            If Utils.CInt(Config("Autoclave")) <> 1 Then
                Usuario.Alerta("NAO CONFIG" & vbCr & "AUTOCLAVE")
                Return False
            End If

            If Not ValidaAcessoAutoclave() Then
                Return False
            End If

            ' Read only after the access check, so a denied user leaves it unchanged.
            CampoMaquina = Utils.CInt(Config("AutoclaveCampoMaquina"))

            Usuario.Alerta(TituloComando)
            Fluxo = Fluxograma.Maquina
            AtualizaTela()
            Return True
        End Function

        Public Overrides Function Sair() As Boolean
            Return (Fluxo = Fluxograma.Inicio OrElse Fluxo = Fluxograma.Fim)
        End Function

        Private Function ValidaAcessoAutoclave() As Boolean
            ' Splits AutoclaveEtapas on semicolons; for example, "3;7" yields 3 and 7. Access is
            ' granted on the first positive entry for which the user holds that step.
            Dim Etapas As String() = Config("AutoclaveEtapas").Split(";"c)

            For i As Integer = 0 To Etapas.Length - 1
                If Utils.CInt(Etapas(i)) > 0 AndAlso EtapaPorUsuarioExiste(Utils.CInt(Etapas(i)), False) Then
                    Return True
                End If
            Next

            Usuario.Alerta("ACESSO NEGADO")
            Return False
        End Function

        Private Function ValidaMaquinaAutoclave(ByVal Maquina As Int32) As Boolean
            ' Machine 4, for example, is valid only if Autoclave4-Bicos converts to a value above
            ' zero.
            If Utils.CInt(Config("Autoclave" + Maquina.ToString + "-Bicos")) > 0 Then
                Return True
            Else
                Usuario.Alerta("MAQUINA NAO" & vbCr & "ENCONTRADA")
                Return False
            End If
        End Function

        ''' <summary>
        ''' Produces r708 with attribute cmd=2 and elements cmaq and maq, then sends it to operation
        ''' 708.
        ''' </summary>
        Private Function SalvaComando() As Boolean
            Declaracao()
            NivelPai("r708")
            Atributo("cmd", Me.Comando)
            Elemento("cmaq", CampoMaquina, True)
            Elemento("maq", Me.Maquina, True)
            Nivel()

            Dim sRetorno As String = Usuario.ExecutaOperacao(708, Me.Doc.OuterXml)
            ' A reply converting to zero or less is shown as the alert text, and the step stays at
            ' Confirma.
            If Utils.CInt(sRetorno) <= 0 Then
                Usuario.Alerta(sRetorno)
                Return False
            End If

            Me.OrdemProducao = 0
            Usuario.Alerta("* SALVO *")
            Return True
        End Function

        Public Overrides Sub MudaFluxo(ByVal incremento As Integer)
            ' Maquina (2) plus 1 gives Confirma (3); Confirma plus 1 gives Fim (4).
            Fluxo = CType(Fluxo + incremento, Fluxograma)
        End Sub

        Public Overrides Sub AtualizaTela()
            Usuario.LimpaTela()

            Select Case Fluxo

                Case Fluxograma.Maquina
                    Usuario.Escreve("Informe Maquina")

                Case Fluxograma.Confirma
                    Usuario.Escreve(MensagemConfirmacao & vbCr & ConfirmacaoSimNao)

            End Select

        End Sub

        ''' <summary>
        ''' At Maquina, True means a nonzero, configured machine was accepted and stored. At
        ''' Confirma it always returns False, having either set the step or kept it after a failed
        ''' save.
        ''' </summary>
        Public Overrides Function ExecutaComandoTeclado(ByVal comando As String) As Boolean
            Dim Val As Int32 = Utils.CInt(comando)

            Select Case Fluxo
                Case Fluxograma.Maquina
                    If Val = 0 Then
                        Return False
                    End If

                    If Not ValidaMaquinaAutoclave(Val) Then
                        Return False
                    End If

                    Maquina = Val

                Case Fluxograma.Confirma
                    If Not ValorBooleanoValido(comando) Then
                        Return False
                    End If

                    If Not Confirmado(Val) Then
                        Fluxo = Fluxograma.Fim
                        Return False
                    End If

                    If Not SalvaComando() Then
                        Return False
                    End If

                    Fluxo = Fluxograma.Fim
                    Return False
            End Select

            Return True
        End Function

        Public Overrides Function ExecutaFuncaoTeclado(ByVal funcao As Consts.FuncoesTeclados) As Boolean
            Select Case funcao
                ' F3 is accepted by falling through to Return True; other keys return False.
                Case Consts.FuncoesTeclados.F3

                Case Else
                    Return False

            End Select

            Return True
        End Function

    End Class
End Namespace
