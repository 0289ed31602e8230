' Drives one terminal channel's session through a numbered prompt flow: start screen, user code,
' password, routine number, then a running routine. Executa is the entry point for every keypress,
' and the first call only initializes. After that it either hands input to the routine on top of
' the loaded-routine stack or advances or rewinds the Fluxo state here. Server calls go through
' the WS proxy created in Inicializa, always carrying company, establishment, user and password.
' CarregaRotina builds routines by reflection and stacks them so one routine can open another, and
' Executa pops them when they ask to leave.
Imports System.Net
Imports Bradabex.Servicos.GerenciadorIndustrial.Core.Drivers
Imports Bradabex.Servicos.GerenciadorIndustrial.Core.Rotinas

Public Class Usuario
    Inherits UsuarioBase

    ''' <summary>
    ''' The numeric order matters: Executa moves through the login steps with Fluxo += 1 and Fluxo
    ''' -= 1, so Inicio through Execucao must stay consecutive. Ajuda is the limit that forward
    ''' steps stop below.
    ''' </summary>
    Private Enum Fluxograma
        Inicio = 1
        Usuario = 2
        Senha = 3
        Rotina = 4
        Execucao = 5
        Ajuda = 6
        Fim = 7
    End Enum
#Region " Variaveis "

    ''' <summary>
    ''' Routines in progress, nested when one opens another; only the top one receives keyboard
    ''' input, and it is popped and disposed when it sets Sair.
    ''' </summary>
    Private _rotinacarregada As New Stack(Of RotinaBase)
    ''' <summary>
    ''' Parallel to _rotinastit: the index found for a code here selects its title, and that same
    ''' index also forms the Config key in CarregaRotina.
    ''' </summary>
    Private _rotinascod() As Integer = {707, 708, 709, 710, 711, 712, 755}
    ''' <summary>
    ''' Titles are right-aligned to 16 characters and shown as the alert when a routine is opened
    ''' directly.
    ''' </summary>
    Private _rotinastit() As String = {"       INICIO OP", _
                                       "  CONFIRMA ETAPA", _
                                       "      PULA ETAPA", _
                                       "   ESTORNA ETAPA", _
                                       "REPROCESSA ETAPA", _
                                       "    RECUSA ETAPA", _
                                       "   TROCA DE ITEM"}

#End Region

#Region " Propriedades "

    ''' <summary>
    ''' Controlador consulted to find out whether a user is already connected on another channel.
    ''' </summary>
    Public Property Main As Controlador = Nothing
    Public Property Empresa As Integer = 0
    Public Property Estabelecimento As Integer = 0
    Public Property NomeUsuario As String = String.Empty
    Public Property Usuario As Integer = 0
    Public Property Senha As Integer = 0
    Public Property Conectado As Boolean = False
    Public Property RotinaAtual As RotinaBase
    ''' <summary>
    ''' When greater than zero, this routine is opened right after login, and leaving the last
    ''' stacked routine logs the user out instead of returning to the routine prompt.
    ''' </summary>
    Public Property RotinaFixa As Integer = 0
    Public Property PermiteLoginMultiplo As Boolean = False
    Public Property URL As String = String.Empty

    ''' <summary>
    ''' Set through its backing field in Inicializa; Executa uses it so the very first input only
    ''' initializes the session.
    ''' </summary>
    Private Property Inicializado As Boolean = False
    Public Property Etapas As DataTable = Nothing
    Public Property EtapaFlexivel As Boolean = False
    Public Property EtapaFixa As List(Of Integer) = New List(Of Integer)
    Public Property EtapaDados As DataTable = Nothing
    Public Property EtapaPrincipal As Integer = 0

    Private Property Fluxo As Fluxograma = Fluxograma.Inicio
    ''' <summary>
    ''' Step to return to when F3 leaves help mode.
    ''' </summary>
    Private Property FluxoAnterior As Fluxograma = Fluxograma.Inicio

    'Versao do Assembly
    Private ReadOnly Property Versao As String
        Get
            ' Gives "v1.2" when the build number is 0 and "v1.2.3" otherwise.
            Dim ver As Version = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version
            If ver.Build = 0 Then
                Versao = String.Format("v{0}.{1}", ver.Major, ver.Minor)
            Else
                Versao = String.Format("v{0}.{1}.{2}", ver.Major, ver.Minor, ver.Build)
            End If
        End Get
    End Property
#End Region

#Region " Propriedades Sistema "

    Protected Property WS As Bradabex.Rotinas.R707ws.Rotina707Ws = Nothing

#End Region

#Region " Metodos Comuns "

    Public Function Etapa(ByVal Numero As Integer) As DataRow
        ' Returns the step-structure row whose f0392idetapaproducao equals Numero, or Nothing when
        ' no row matches.
        Return (From Tab In Etapas Where Convert.ToInt32(Tab("f0392idetapaproducao")) = Numero Select Tab).FirstOrDefault
    End Function

    Public Function ExecutaFuncao(ByVal Funcao As Funcoes) As String
        Return ExecutaFuncao(Funcao, String.Empty)
    End Function

    Public Function ExecutaFuncao(ByVal Funcao As Funcoes, ByVal Dados As String) As String
        Return WS.ExecutaFuncao(Empresa, Estabelecimento, Funcao, Me.Usuario, Me.Senha, Dados)
    End Function

    Public Function ExecutaOperacao(ByVal Operacao As Integer, ByVal Dados As String) As String
        ' Operations also send the payload length ahead of the payload itself.
        Return WS.ExecutaOperacao(Empresa, Estabelecimento, Operacao, Dados.Length(), Me.Usuario, Me.Senha, Dados)
    End Function

    ''' <summary>
    ''' Maps raw keypad text to a function key. Text is upper-cased first and checked in order, so
    ''' "ca" gives F1, because A is tested before C. Only the exact text "Z." gives FZ. False means
    ''' the text is treated as ordinary input.
    ''' </summary>
    Private Function FuncaoTecladoValida(ByVal Conteudo As String, ByRef Funcao As Consts.FuncoesTeclados) As Boolean
        Conteudo = Conteudo.ToUpper
        If Conteudo.Contains("A") Then
            Funcao = Consts.FuncoesTeclados.F1 : Return True
        ElseIf Conteudo.Contains("B") Then
            Funcao = Consts.FuncoesTeclados.F2 : Return True
        ElseIf Conteudo.Contains("C") Then
            Funcao = Consts.FuncoesTeclados.F3 : Return True
        ElseIf Conteudo.Equals("Z.") Then
            Funcao = Consts.FuncoesTeclados.FZ : Return True
        Else
            Return False
        End If
    End Function

#End Region

#Region " Funcoes Comuns Rotina099 707 "

    ''' <summary>
    ''' Asks the server for the order status code; only 2 returns True. Every other code, including
    ''' unknown ones, shows its own alert and returns False.
    ''' </summary>
    Public Function ConsultaStatusOrdemProducao(ByVal OrdemProducao As Integer) As Boolean
        Select Case Utils.CInt(ExecutaFuncao(Funcoes.ConsultaStatusOrdemProducao, OrdemProducao.ToString))
            Case -1 : Alerta("ORDEM PRODUCAO" & vbCr & "NAO ENCONTRADA")
            Case 1 : Alerta("ORDEM PRODUCAO" & vbCr & "NAO INICIADA")
            Case 2 : Return True
            Case 3 : Alerta("ORDEM PRODUCAO" & vbCr & "JA CONCLUIDA")
            Case 4 : Alerta("ORDEM PRODUCAO" & vbCr & "JA RECUSADA")
            Case Else : Alerta("ERRO STATUS DA" & vbCr & "ORDEM PRODUCAO")
        End Select
        Return False
    End Function

#End Region

#Region " Funcoes Especificas 707w.dll "

    Private Function ValidaUsuario() As Boolean
        ' Any server answer other than 1 rejects the user. Fluxo is set back to Usuario so the
        ' next input is taken as a user code again, and the caller does not advance the flow.
        If Utils.CInt(ExecutaFuncao(Funcoes.ValidaUsuario)) <> 1 Then
            Fluxo = Fluxograma.Usuario : Alerta("USUARIO INVALIDO") : Return False
        End If
        ' The step structure is loaded only after a valid login, which is why help topics 8 and 10
        ' check Etapas for Nothing.
        Etapas = ConverteStringDataTable("t0392", ExecutaFuncao(Funcoes.ConsultaEstruturaEtapas))
        Return True
    End Function

    Private Function UsuarioJaEstaConectado() As Boolean
        Dim Situacao As String = String.Empty
        ' With multiple logins allowed, the check is skipped entirely and the server is not
        ' consulted.
        If Me.PermiteLoginMultiplo Then Return False
        If Not Main.UsuarioConectado(Me.Usuario, Situacao) Then Return False
        Alerta("JA CONECTADO" & vbCr & Situacao) : Return True
    End Function

    'Retorna  SE abre a rotina OU NAO
    Public Function CarregaRotina(ByVal nRotina As Integer) As Boolean
        ' Opens a routine directly, with no command, no production order and a default start time.
        Return CarregaRotina(nRotina, 0, 0, Nothing)
    End Function

    ''' <summary>
    ''' Checks that the code is known and that the server grants access before building anything.
    ''' Returns False, with an alert already shown, on any refusal or when the routine's Inicializa
    ''' fails.
    ''' </summary>
    Public Function CarregaRotina(ByVal nRotina As Integer, ByVal Comando As Integer, ByVal nOrdemProducao As Integer, ByVal dHoraInicio As Date) As Boolean

        If Not RotinaExiste(nRotina) Then Return False
        If Not UsuarioPossuiAcesso(nRotina) Then Return False

        Dim nRot = Array.IndexOf(_rotinascod, nRotina)
        Dim nCodRotina = _rotinascod(nRot)
        Dim sNomeRotina As String
        Dim oRotina As RotinaBase
        ' Rotina
        If Comando = 0 Then
            Alerta(_rotinastit(nRot))
        End If

        ' The config key joins the array index and the code, for example "Funcao2-709" for code
        ' 709. A value equal to the routine's own code counts as no fixed function.
        Dim nRotFuncFix = Utils.CInt(Config("Funcao" & nRot.ToString & "-" & nCodRotina.ToString))
        If nRotFuncFix = nCodRotina Then nRotFuncFix = 0

        ' Routine 709 maps to class Rotina709; with command 5 it maps to Rotina709Comando005,
        ' padded to three digits.
        sNomeRotina = "Bradabex.Servicos.GerenciadorIndustrial.Core.Rotinas.Rotina" & nCodRotina.ToString
        If Comando > 0 Then
            sNomeRotina = sNomeRotina & "Comando" & Format(Comando, "D3")
        End If
        With Me
            ' The class is created from this same assembly, so every routine or command class has
            ' to live in it and derive from RotinaBase.
            oRotina = DirectCast(.GetType().Assembly.CreateInstance(sNomeRotina), RotinaBase)
            oRotina.NumeroRotina = nCodRotina
            If Comando = 0 Then
                oRotina.NomeRotina = _rotinastit(nRot)
            Else
                oRotina.NomeRotina = CType(oRotina, ComandoBase).TituloComando
            End If
            oRotina.FuncaoFixa = nRotFuncFix

            oRotina.Usuario = Me
            ' True when another routine is already stacked, meaning this one runs nested inside
            ' it.
            oRotina.ExecucaoSimples = (_rotinacarregada.Count > 0)

            If nOrdemProducao > 0 Then
                oRotina.OrdemProducao = nOrdemProducao
                oRotina.HoraInicio = dHoraInicio
            End If

            ' The start time is assigned again after Inicializa succeeds, so the caller's value is
            ' the one that remains even if Inicializa assigned another.
            If oRotina.Inicializa Then
                If nOrdemProducao > 0 Then
                    oRotina.HoraInicio = dHoraInicio
                End If
            Else
                ' A routine that fails to initialize is disposed and never pushed, so the stack
                ' and the monitor are left unchanged.
                oRotina.Dispose()
                Return False
            End If

            ' Becomes the top of the stack and is reported to the monitor under its display name.
            RotinaAtual = oRotina
            _rotinacarregada.Push(oRotina)
            Monitor.AtivarRotina(Canal, oRotina.NomeRotina)
            Return True
        End With
    End Function

    Private Function RotinaExiste(ByVal nRotina As Integer) As Boolean
        If Array.IndexOf(_rotinascod, nRotina) = -1 Then
            Alerta("ROTINA INVALIDA")
            Return False
        End If : Return True
    End Function

    Private Function UsuarioPossuiAcesso(ByVal nRotina As Integer) As Boolean
        If Utils.CInt(ExecutaFuncao(Funcoes.ValidaRotina, nRotina.ToString)) <> 1 Then
            Alerta("ACESSO NEGADO")
            Return False
        End If : Return True
    End Function

#End Region

#Region " Controle Fluxo "

    ''' <summary>
    ''' Creates the web-service proxy. The cookie container keeps session cookies across calls, and
    ''' a timeout of -1 lets calls wait without limit. The terminal then shows the start screen.
    ''' </summary>
    Private Sub Inicializa()
        _Inicializado = True

        WS = New Bradabex.Rotinas.R707ws.Rotina707Ws()
        WS.Url = URL & "/rotinas/rotina707.asmx"
        WS.CookieContainer = New CookieContainer()
        WS.Timeout = -1

        Fluxo = Fluxograma.Inicio
        AtualizaTela()
        Beep(1)
    End Sub

    ''' <summary>
    ''' Draws the prompt for the current login step; Execucao has no prompt here because the running
    ''' routine draws its own screen.
    ''' </summary>
    Private Sub AtualizaTela()
        LimpaTela()
        Select Case Fluxo
            Case Fluxograma.Inicio
                Dim NomeEmpresa As String = Config("NomeEmpresa")
                If String.Equals(NomeEmpresa, String.Empty) Then
                    NomeEmpresa = Me.Versao
                    ' Centers the version within Colunas - 1 characters. With 20 columns and
                    ' "v1.2", n = (19 - 4) \ 2 = 7, giving 18 characters, so one more leading
                    ' space brings it to 19.
                    If NomeEmpresa.Length < Driver.Colunas - 1 Then
                        Dim n As Integer = (Driver.Colunas - 1 - NomeEmpresa.Length) \ 2
                        NomeEmpresa = Space(n) & NomeEmpresa & Space(n)
                        If NomeEmpresa.Length < Driver.Colunas - 1 Then NomeEmpresa = " " & NomeEmpresa
                    End If
                    Escreve("*    Bradabex    *" & NomeEmpresa)
                Else
                    Escreve(NomeEmpresa & "*    Bradabex    *")
                End If
            Case Fluxograma.Usuario : Escreve("Usuario")
            Case Fluxograma.Senha : Escreve("Senha")
            Case Fluxograma.Rotina : Escreve("Rotina")
            Case Fluxograma.Ajuda : Escreve("Topico de Ajuda")
        End Select
    End Sub

    ''' <summary>
    ''' Returning False in Execucao stops Executa from overwriting the routine's screen with a login
    ''' prompt.
    ''' </summary>
    Private Function ExecutaTela() As Boolean
        If Me.Fluxo = Fluxograma.Execucao Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Handles non-function input for the current login step. True tells Executa to advance Fluxo
    ''' by one; False leaves it unchanged. Any input on the start screen shows the channel and then
    ''' moves on to the user prompt.
    ''' </summary>
    Private Function ExecutaComandoTeclado(ByVal Comando As String) As Boolean

        Select Case Fluxo
            Case Fluxograma.Inicio
                Alerta("Terminal" & vbCr & "Canal - " & Canal.ToString)
            Case Fluxograma.Usuario
                Dim nCodigo As Integer = Utils.CInt(Comando)
                If nCodigo = 0 Then Return False
                Me.Usuario = nCodigo

            Case Fluxograma.Senha
                Dim nSenha As Integer = Utils.CInt(Comando)
                If nSenha = 0 Then Return False
                Me.Senha = nSenha
                If Not ValidaUsuario() Then Return False
                If UsuarioJaEstaConectado() Then Return False
                Me.Conectado = True
                Me.NomeUsuario = ExecutaFuncao(Funcoes.ConsultaNomeUsuario)

                Me.Monitor.ConectarUsuario(Me.Canal, Me.NomeUsuario)

                ' A fixed routine is opened by recursing with its number in the Rotina step. On
                ' success this case returns True with Fluxo at Rotina, so Executa advances it to
                ' Execucao. On failure the flow goes back to the password prompt.
                If Me.RotinaFixa > 0 Then
                    Fluxo = Fluxograma.Rotina
                    If Not ExecutaComandoTeclado(Me.RotinaFixa.ToString) Then
                        Fluxo = Fluxograma.Senha : Return False
                    End If
                End If

            Case Fluxograma.Rotina
                Dim nRotina As Integer = Utils.CInt(Comando)
                If nRotina = 0 Then Return False
                ' Success returns True, and Executa then advances Fluxo from Rotina to Execucao.
                If Not CarregaRotina(nRotina) Then Return False

            Case Fluxograma.Ajuda
                ' Help input carries a topic number and optional parameters; topic 8, for example,
                ' asks for "8.OP". This case always returns False, so the flow stays in Ajuda
                ' until F3.
                Dim Parametros() As String = {}
                ConverteParametrosEntrada(Comando, Parametros)
                Dim nCodigo As Integer = Utils.CInt(Comando)
                If nCodigo = 0 Then
                    Alerta("TOPICO INVALIDO" & vbCr & Comando) : Return False
                End If
                ExecutaComandoAjuda(nCodigo, Parametros) : Return False
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Handles function keys outside a running routine. F1 saves the current step and enters help.
    ''' F3 in Rotina logs out, and F3 in Ajuda restores the saved step and redraws any top routine.
    ''' F2 and FZ do nothing here.
    ''' </summary>
    Private Function ExecutaFuncaoTeclado(ByVal Funcao As Consts.FuncoesTeclados) As Boolean
        Select Case Funcao
            Case Consts.FuncoesTeclados.F1
                If Fluxo = Fluxograma.Ajuda Then
                    Alerta("JA EM MODO AJUDA" & vbCr & "F3 - Voltar")
                Else
                    FluxoAnterior = Fluxo
                    Fluxo = Fluxograma.Ajuda
                End If : Return False

            Case Consts.FuncoesTeclados.F3
                Select Case Fluxo
                    Case Fluxograma.Rotina
                        Fluxo = Fluxograma.Usuario
                        Me.Conectado = False
                        Me.Usuario = 0
                        Me.NomeUsuario = String.Empty
                        Me.Monitor.DesconectaUsuario(Me.Canal) : Return False

                    Case Fluxograma.Ajuda
                        Fluxo = FluxoAnterior
                        If _rotinacarregada.Count > 0 Then
                            _rotinacarregada.Peek.AtualizaTela()
                        End If : Return False

                End Select
                ' Reached only by F3 in a step other than Rotina or Ajuda; True asks Executa to
                ' step back one prompt.
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Topics 1 to 11 are answered here, and topics above 100 are passed to the top routine.
    ''' Everything else, including 12 to 100, is reported as invalid along with its parameters.
    ''' </summary>
    Private Sub ExecutaComandoAjuda(ByVal Topico As Integer, ByVal Params() As String)
        Select Case Topico
            Case 1 : Alerta("Bradabex Versao" & vbCr & Versao)
            Case 2
                If Me.Usuario > 0 Then
                    Alerta("USUARIO" & vbCr & Me.Usuario.ToString & "-" & Me.NomeUsuario)
                Else
                    Alerta("USUARIO NAO INIC")
                End If
            Case 3
                If _rotinacarregada.Count = 0 Then
                    Alerta("ROTINA NAO INIC")
                Else
                    If TypeOf _rotinacarregada.Peek Is ComandoBase Then
                        Alerta("ROTINA" & vbCr & _rotinacarregada.Peek.NumeroRotina.ToString & "-" & DirectCast(_rotinacarregada.Peek, ComandoBase).Comando.ToString)
                    Else
                        Alerta("ROTINA" & vbCr & _rotinacarregada.Peek.NumeroRotina.ToString)
                    End If
                End If

            Case 4
                If _rotinacarregada.Count = 0 Then
                    Alerta("ROTINA NAO INIC")
                Else
                    If TypeOf _rotinacarregada.Peek Is ComandoBase Then
                        Alerta(DirectCast(_rotinacarregada.Peek, ComandoBase).TituloComando)
                    Else
                        ' A routine opened directly has no command title, so its title is looked
                        ' up through its code's index in the parallel arrays.
                        Alerta(_rotinastit(Array.IndexOf(_rotinascod, _rotinacarregada.Peek.NumeroRotina)))
                    End If
                End If
            Case 5
                Alerta("ROTINAS ATIVAS" & vbCr & _rotinacarregada.Count.ToString)
            Case 6
                If _rotinacarregada.Count = 0 Then
                    Alerta("ROTINA NAO INIC")
                Else
                    If _rotinacarregada.Peek.OrdemProducao > 0 Then
                        Alerta("ORDEM PRODUCAO" & vbCr & _rotinacarregada.Peek.OrdemProducao.ToString)
                    Else
                        Alerta("OP NAO INFORMADA")
                    End If
                End If
            Case 7
                If _rotinacarregada.Count = 0 Then
                    Alerta("ROTINA NAO INIC")
                Else
                    If _rotinacarregada.Peek.OrdemProducao > 0 Then
                        ' Shows the stored start time as day, abbreviated month and time of day.
                        Alerta("INICIO OP" & vbCr & String.Format("{0:dd/MMM HH:mm:ss}", _rotinacarregada.Peek.HoraInicio))
                    Else
                        Alerta("OP NAO INFORMADA")
                    End If
                End If
            Case 8
                If Params.Length <> 1 Then
                    Alerta("INFORMAR 8.OP")
                Else
                    Dim nEtapa As Integer = Utils.CInt(ExecutaFuncao(Funcoes.ConsultaEtapaOrdemProducao, Params(0)))
                    ' A step with an integration title shows that title, and -1 then suppresses
                    ' the other messages. Zero means no step, so the order status is checked
                    ' instead. Before login no steps are loaded and only the number is shown.
                    If Me.Etapas IsNot Nothing Then
                        For Each Linha As DataRow In (From Etapa In Me.Etapas Where Convert.ToInt32(Etapa("f0392idetapaproducao")) = nEtapa Select Etapa)
                            If Not Linha("f0392titulointegracao") Is DBNull.Value Then
                                Alerta("OP ETAPA " & nEtapa.ToString & vbCr & Linha("f0392titulointegracao").ToString)
                                nEtapa = -1
                            End If
                        Next
                    End If
                    If nEtapa = 0 Then
                        ConsultaStatusOrdemProducao(Utils.CInt(Params(0)))
                    ElseIf nEtapa > 0 Then
                        Alerta("OP ETAPA" & vbCr & nEtapa.ToString)
                    End If
                End If
            Case 9
                Dim Sb As New Text.StringBuilder
                Dim nEtapa As Integer
                If Me.EtapaFixa.Count > 0 Then
                    ' Fixed steps are joined with commas, for example {3, 5} gives "3,5". An empty
                    ' list shows QUALQUER.
                    For nEtapa = 0 To (Me.EtapaFixa.Count - 1)
                        If nEtapa > 0 Then Sb.Append(",")
                        Sb.Append(Me.EtapaFixa.Item(nEtapa).ToString)
                    Next
                Else
                    Sb.Append("QUALQUER")
                End If
                Alerta("ETAPAS" & vbCr & Sb.ToString)
            Case 10
                If Etapas Is Nothing Then
                    Alerta("NENHUMA ETAPA" & vbCr & "CARREGADA")
                Else
                    Alerta("ETAPAS" & vbCr & Etapas.Rows.Count.ToString())
                End If
            Case 11
                If Params.Length <> 1 Then
                    Alerta("INFORMAR" & vbCr & "11.USUARIO")
                Else
                    Dim Situacao As String = String.Empty
                    ' Unlike the login check, this asks about any user code given as the
                    ' parameter, whatever PermiteLoginMultiplo says.
                    If Main.UsuarioConectado(Utils.CInt(Params(0)), Situacao) Then
                        Alerta("CONECTADO EM" & vbCr & Situacao)
                    Else
                        Alerta("USUARIO NAO" & vbCr & "CONECTADO")
                    End If
                End If

            Case Is > 100
                ' The routine's own handler decides whether it knows the topic; with no routine
                ' loaded, the topic is always invalid.
                If _rotinacarregada.Count = 0 OrElse Not _rotinacarregada.Peek.ExecutaComandoAjuda(Topico, Params) Then
                    Alerta("TOPICO INVALIDO" & vbCr & Topico & "-" & String.Join(",", Params))
                End If

            Case Else
                Alerta("TOPICO INVALIDO" & vbCr & Topico & "-" & String.Join(",", Params))
        End Select
    End Sub

#End Region

#Region " Controle Geral "

    ''' <summary>
    ''' Entry point for each input from the terminal. Function keys are recognized before the
    ''' initialization check, but the first input is consumed by Inicializa whatever it contains.
    ''' </summary>
    Protected Overrides Sub Executa(ByVal Comando As String)
        Dim Funcao As Consts.FuncoesTeclados
        Dim FuncaoValida = FuncaoTecladoValida(Comando, Funcao)

        If Not Inicializado Then
            Inicializa() : Exit Sub
        End If

        'Não permitir trocar de Rotina ou modo Usuario com SE estiver na funcao DADOS
        If Not (FuncaoValida AndAlso (Funcao = Consts.FuncoesTeclados.F1) AndAlso (Fluxo < Fluxograma.Ajuda)) AndAlso (Fluxo = Fluxograma.Execucao) AndAlso (_rotinacarregada.Count > 0) Then
            Dim Rotina = _rotinacarregada.Peek     ' Rotina em Execucao
            With Rotina
                If FuncaoValida Then
                    ' A handled function key moves the routine one step back, but never before its
                    ' first step.
                    If .ExecutaFuncaoTeclado(Funcao) AndAlso .Atual > .Inicio Then .MudaFluxo(-1)
                Else
                    ' A handled command moves the routine one step forward, but never onto its Fim
                    ' step.
                    If .ExecutaComandoTeclado(Comando) AndAlso .Atual < .Fim - 1 Then
                        .MudaFluxo(+1)
                    End If
                End If

                ' If handling the input stacked another routine, the new top has already drawn its
                ' screen, so the old one must not redraw or be popped now.
                If _rotinacarregada.Peek.Equals(Rotina) Then

                    ' Atualiza Tela
                    .AtualizaTela()
                    ' Gerencia Fluxo
                    If FuncaoValida Then
                        .FuncaoTecladoExecutado(Funcao)
                    Else
                        .ComandoTecladoExecutado(Comando)
                    End If

                    If .Sair Then

                        ' The finished routine is popped and disposed, and the monitor is told it
                        ' is no longer active.
                        RotinaAtual = _rotinacarregada.Pop
                        RotinaAtual.Dispose() : RotinaAtual = Nothing
                        'Notificar Monitor sobre Desativacao da Rotina
                        Monitor.DesativarRotina(Canal)

                        ' Control returns to the routine underneath, if there is one. Otherwise
                        ' the flow returns to the routine prompt, or logs out when a fixed routine
                        ' is configured.
                        If _rotinacarregada.Count > 0 Then
                            RotinaAtual = _rotinacarregada.Peek
                            Monitor.AtivarRotina(Canal, RotinaAtual.NomeRotina)
                            RotinaAtual.AtualizaTela()
                        Else
                            If RotinaFixa > 0 Then
                                Fluxo = Fluxograma.Usuario
                                Me.Conectado = False
                                Me.Usuario = 0
                                Me.NomeUsuario = String.Empty
                                Monitor.DesconectaUsuario(Canal)
                            Else
                                Fluxo = Fluxograma.Rotina
                            End If
                            AtualizaTela()
                        End If

                    End If
                End If
            End With
        Else
            If FuncaoValida Then
                FuncaoValida = ExecutaFuncaoTeclado(Funcao)
                ' ExecutaFuncaoTeclado returns True only for F3 outside Rotina and Ajuda, so F3
                ' steps back one prompt, for example Senha to Usuario. The Fluxo > Inicio check
                ' keeps the flow from going below Inicio.
                If FuncaoValida AndAlso Fluxo > Fluxograma.Inicio Then Fluxo -= 1

            Else
                If ExecutaComandoTeclado(Comando) Then
                    ' Forward steps stop below Ajuda, so help input never advances the flow.
                    If Fluxo < Fluxograma.Ajuda Then
                        Fluxo += 1
                    End If
                End If
            End If
            If ExecutaTela() Then
                AtualizaTela()
                If FuncaoValida Then FuncaoTecladoExecutado(Funcao) Else ComandoTecladoExecutado(Comando)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Hook called after each ordinary input has been handled and the screen redrawn; it does
    ''' nothing here.
    ''' </summary>
    Public Overridable Sub ComandoTecladoExecutado(ByVal Comando As String)

    End Sub

    ''' <summary>
    ''' An F3 that stepped back into the user prompt, for example from Senha, clears the login and
    ''' tells the monitor the channel is disconnected.
    ''' </summary>
    Public Overridable Sub FuncaoTecladoExecutado(ByVal Funcao As Consts.FuncoesTeclados)

        Select Case Funcao
            Case Consts.FuncoesTeclados.F3
                Select Case Fluxo
                    Case Fluxograma.Usuario
                        Me.Conectado = False
                        Me.Usuario = 0
                        Me.NomeUsuario = String.Empty
                        Me.Monitor.DesconectaUsuario(Me.Canal)
                End Select
        End Select
    End Sub

#End Region

#Region " Nova Estrutura "

    ''' <summary>
    ''' Passes the driver, channel number and address straight to UsuarioBase; the session is not
    ''' initialized until the first input arrives.
    ''' </summary>
    Public Sub New(ByVal oDriver As IColetores, ByVal nCanal As Integer, ByVal sEndereco As String)
        MyBase.New(oDriver, nCanal, sEndereco)
    End Sub

#End Region

End Class
