' Runs a keypad-driven production order (OP) dialogue as a state machine. Inicializa reads
' configuration and picks the first state; each typed entry then goes to ExecutaComandoTeclado,
' which checks it against the current Fluxo, queries the server through Usuario.ExecutaFuncao, and
' either sets the next state itself or returns True. Accepted answers build up in shared tables
' until the final confirmation: Receita holds recipe quantities and lots, Itens holds items and
' instructions, and Valores holds custom fields. SalvaOrdemProducao then writes everything as one
' XML document, sends it through Usuario.ExecutaOperacao and clears the OP state.
' ExecutaFuncaoTeclado handles F2 (switch routine), F3 (step back) and FZ (toggle real saving).
' Automatic item swap by width, autoclave checks, weight subtraction and per-step custom fields
' are switched on by configuration and by the chosen step.
Imports Bradabex.Servicos.GerenciadorIndustrial.Core.Consts
Imports Bradabex.Servicos.GerenciadorIndustrial.Core.Utilitarios

Namespace Rotinas
    ''' <summary>
    ''' Holds the whole state of one operator session for this routine. Most fields live across
    ''' several calls to ExecutaComandoTeclado, so the order of states decides which fields are
    ''' already filled when a later step reads them.
    ''' </summary>
    Public Class Rotina708
        Inherits RotinaBase

#Region " Constructor "
        ''' <summary>
        ''' Every private state field starts from a neutral value here. The real configuration and
        ''' server data are only loaded in Inicializa, so nothing that depends on them is valid
        ''' before that call.
        ''' </summary>
        Public Sub New()
            'Inicializo aqui para poder sobrecarregar depois.
            UtilizaConfirmacaoItens = True
            UtilizaGerenciamentoItens = True
            Salvar = True
            Receita = Nothing
            ReceitaAtual = 0
            Itens = Nothing
            Item = 0
            ItemPermiteInformarLote = True
            Quantidade = 0
            Lote = String.Empty
            FaturarAParte = False
            Instrucao = 0
            CamposPersonalizadosGeral = Nothing
            CampoPersonalizadoCodigo = 0
            CampoPersonalizadoNome = String.Empty
            CampoPersonalizadoTipo = 0
            Constantes = Nothing
            Valores = Nothing
            SubTamanhosEncontradosParaTamanhoDigitadoParaQueUsuarioEscolha = String.Empty
            DeveIrParaFluxoDeCapturaDoCodigoDoSubTamanho = False
            PermiteRealizarTrocaAutomaticaDeItens = False
            PermiteRealizarTrocaDoItemAtual = False
            ' Starts as an empty list rather than Nothing, so the Contains check in ExecutaFluxoOp
            ' can run even when automatic swap stays disabled.
            EtapasQuePermitemTrocaAutomaticaDeItens = New List(Of Integer)
            NumeroDoCampoQueSolicitaLarguraDoItem = 0
            TamanhoDoItemDigitadoPeloUsuarioParaTrocaAutomaticaDeItens = 0
            IndiceSubTamanhoDoItemDigitadoPeloUsuarioParaTrocaAutomaticaDeItens = 0
            Subtracao = False
            SubtracaoEtapa = 0
            Lotes = Nothing
            Autoclave = False
            AutoclaveEtapas = Nothing
            AutoclaveAtual = False
            AutoclaveCampoMaquina = 0
            AutoclaveCampoBico = 0
            AutoclaveMaquina = 0
            AutoclaveBico = 0

            ' These protected switches shape the dialogue: steps and items are on, while the new
            ' line/new step prompts and the refusal prompt are off. A derived routine can change
            ' them after this constructor runs, and every routing decision in
            ' ExecutaComandoTeclado and ExecutaFuncaoTeclado reads them.
            UtilizaEtapas = True
            UtilizaItens = True
            UtilizaNovaLinhaEtapa = False
            UtilizaApenasNovaEtapa = False
            UtilizaRecusa = False
        End Sub
#End Region

#Region "Variables"
        Private Property UtilizaConfirmacaoItens As Boolean
        Private Property UtilizaGerenciamentoItens As Boolean
        Private Property Salvar As Boolean
        ''' <summary>
        ''' Recipe rows for the current OP, loaded in ExecutaFluxoOp with two extra columns,
        ''' quantidade and lote, that the recipe steps fill in. The field stays Nothing until the
        ''' first OP is accepted.
        ''' </summary>
        Private Property Receita As DataTable
        ''' <summary>
        ''' Index into Receita. It runs from 0 up to Receita.Rows.Count, and equals the count once
        ''' the last recipe row is confirmed. The F3 handling relies on this when it steps back with
        ''' a single decrement.
        ''' </summary>
        Private Property ReceitaAtual As Integer
        ''' <summary>
        ''' Items and instructions in the order they were entered. The tipo column holds ITEM or
        ''' INSTRUC and decides which of the other columns RegistraItem, RegistraInstrucao and
        ''' SalvaOrdemProducao use.
        ''' </summary>
        Private Property Itens As DataTable
        Private Property Item As Integer
        ''' <summary>
        ''' Filled from ItemPermitInformarLote when an item is accepted. When False, the quantity
        ''' step moves the flow forward by one extra position.
        ''' </summary>
        Private Property ItemPermiteInformarLote As Boolean
        Private Property Quantidade As Double
        Private Property Lote As String
        Private Property FaturarAParte As Boolean
        Private Property Instrucao As Integer
        ''' <summary>
        ''' Custom field structure for this routine number, with an added valor column. That column
        ''' remembers the last accepted value of fields flagged f0689mantemultimovalor.
        ''' </summary>
        Private Property CamposPersonalizadosGeral As DataTable
        ''' <summary>
        ''' Filtered view over CamposPersonalizadosGeral for the chosen step.
        ''' CampoPersonalizadoAtual indexes this view, and the rows of Valores follow the same
        ''' order.
        ''' </summary>
        Private Property CamposPersonalizadosPorEtapa As DataView
        Private Property CampoPersonalizadoCodigo As Integer
        Private Property CampoPersonalizadoNome As String
        Private Property CampoPersonalizadoTipo As Integer
        Private _campopersonalizadoatual As Integer = 0
        ''' <summary>
        ''' Setting the index also copies the code, title and type of that view row into the three
        ''' CampoPersonalizado* fields, which AtualizaTela and the alternatives lookup read. The
        ''' value must be a valid row index of CamposPersonalizadosPorEtapa, so callers only set it
        ''' when the view has rows.
        ''' </summary>
        Private Property CampoPersonalizadoAtual() As Integer
            Get
                Return _campopersonalizadoatual
            End Get
            Set(ByVal value As Integer)
                With CamposPersonalizadosPorEtapa.Item(value).Row
                    _campopersonalizadoatual = value
                    Me.CampoPersonalizadoCodigo = Utils.CInt(.Item("f0689idcampo"))
                    Me.CampoPersonalizadoNome = .Item("f0689titulointegracao").ToString
                    Me.CampoPersonalizadoTipo = Utils.CInt(.Item("f0689tipo"))
                End With
            End Set
        End Property
        ''' <summary>
        ''' Alternatives table, searched by field, integration code and, for per-step alternatives,
        ''' by step, to turn a typed code into a stored value id.
        ''' </summary>
        Private Property Constantes As DataTable
        ''' <summary>
        ''' One row per visible custom field per OP, seeded with 0 in ExecutaFluxoOp. Row i holds
        ''' the answer for view row i, which is why the autoclave checks can read the field code of
        ''' the current index from here.
        ''' </summary>
        Private Property Valores As DataTable
        ''' <summary>
        ''' Menu text such as "1:A 2:B " built when several items match a typed width. The
        ''' F10_SubTamanho prompt shows it, and the same step searches it to accept a choice. It is
        ''' appended to and cleared only in that step.
        ''' </summary>
        Private Property SubTamanhosEncontradosParaTamanhoDigitadoParaQueUsuarioEscolha As String
        ''' <summary>
        ''' Set together with the sub-size menu. It sends the flow to F10_SubTamanho instead of the
        ''' final confirmation, and F10_SubTamanho clears it.
        ''' </summary>
        Private Property DeveIrParaFluxoDeCapturaDoCodigoDoSubTamanho As Boolean
        ''' <summary>
        ''' Session-wide switch read once from TrocaAutomatica. PermiteRealizarTrocaDoItemAtual
        ''' narrows it to the step of the current OP.
        ''' </summary>
        Private Property PermiteRealizarTrocaAutomaticaDeItens As Boolean
        Private Property PermiteRealizarTrocaDoItemAtual As Boolean
        Private Property EtapasQuePermitemTrocaAutomaticaDeItens As List(Of Integer)
        ''' <summary>
        ''' Custom field number whose answer is taken as the item width for automatic swap.
        ''' Inicializa checks that it exists among this routine's fields.
        ''' </summary>
        Private Property NumeroDoCampoQueSolicitaLarguraDoItem As Integer
        ''' <summary>
        ''' Width typed by the user. SalvaOrdemProducao sends it together with the chosen sub-size
        ''' index when swap applies to the current OP.
        ''' </summary>
        Private Property TamanhoDoItemDigitadoPeloUsuarioParaTrocaAutomaticaDeItens As Integer
        Private Property IndiceSubTamanhoDoItemDigitadoPeloUsuarioParaTrocaAutomaticaDeItens As Integer
        ''' <summary>
        ''' When the step has a Subtracao-&lt;step&gt; setting above zero, recipe quantities are
        ''' replaced by their difference from the total weight of step SubtracaoEtapa before the
        ''' range check.
        ''' </summary>
        Private Property Subtracao As Boolean
        Private Property SubtracaoEtapa As Integer
        ''' <summary>
        ''' Last lot typed per item, kept for the whole session because LimpaMemoriaOrdemProducao
        ''' never clears it. An empty lot entry reuses the remembered value.
        ''' </summary>
        Private Property Lotes As Hashtable
        Private Property Autoclave As Boolean
        Private Property AutoclaveEtapas As List(Of Integer)
        ''' <summary>
        ''' True only when this routine is 708, autoclave is enabled and the OP's step is listed in
        ''' AutoclaveEtapas. It turns on the machine and nozzle checks in the custom field step and
        ''' the autoclave node on save.
        ''' </summary>
        Private Property AutoclaveAtual As Boolean
        ''' <summary>
        ''' Custom field codes whose answers are the autoclave machine and nozzle. They are compared
        ''' with Valores.Rows(index).Item("campo") while custom fields are answered.
        ''' </summary>
        Private Property AutoclaveCampoMaquina As Integer
        Private Property AutoclaveCampoBico As Integer
        Private Property AutoclaveMaquina As Integer
        Private Property AutoclaveBico As Integer

        Protected Property UtilizaEtapas As Boolean
        Protected Property UtilizaItens As Boolean
        Protected Property UtilizaNovaLinhaEtapa As Boolean
        Protected Property UtilizaApenasNovaEtapa As Boolean
        Protected Property UtilizaRecusa As Boolean
        Protected Property Etapa As DataRow
        ''' <summary>
        ''' Target line and target step typed in the F9_NovaLinha and F9_NovaEtapa states. They are
        ''' written to the novo node on save and reset to 0 by LimpaMemoriaOrdemProducao.
        ''' </summary>
        Protected Property NovaLinha As Integer
        Protected Property NovaEtapa As Integer
        Protected Property Recusa As Integer
#End Region

#Region "Fluxo"

        ''' <summary>
        ''' Current state of the dialogue. Every prompt, input check and back-navigation branch
        ''' switches on this value.
        ''' </summary>
        Private Property Fluxo As Fluxograma
        ''' <summary>
        ''' State saved when F2 opens the routine prompt, restored when that prompt is left by F3 or
        ''' after another routine is loaded.
        ''' </summary>
        Private Property FluxoAnterior As Fluxograma

        Public Overrides ReadOnly Property Inicio As Integer
            Get
                Return Fluxograma.Inicio
            End Get
        End Property

        ''' <summary>
        ''' Exposes the current state as an integer through the base class contract.
        ''' </summary>
        Public Overrides ReadOnly Property Atual As Integer
            Get
                Return Me.Fluxo
            End Get
        End Property

        Public Overrides ReadOnly Property Fim As Integer
            Get
                Return Fluxograma.Fim
            End Get
        End Property

#End Region

#Region " Mensagens "
        ''' <summary>
        ''' Overridable prompt texts, so derived routines can reuse the flow with their own wording.
        ''' </summary>
        Public Overrides ReadOnly Property MensagemSolicitaOrdemProducao As String
            Get
                Return "OP P/CONFIRMACAO"
            End Get
        End Property

        Public Overrides ReadOnly Property MensagemConfirmacao As String
            Get
                Return "Confirma OP?"
            End Get
        End Property
#End Region

#Region "Overrides"

        ''' <summary>
        ''' Loads configuration and server structures and chooses the first state. It returns False,
        ''' and so aborts, when the automatic swap configuration does not resolve. When an OP number
        ''' was handed over, that OP is processed immediately.
        ''' </summary>
        Public Overrides Function Inicializa() As Boolean
            Dim intTipo As Integer

            ' A global GerenciamentoItens value of 2 switches item management off for every
            ' channel. Any other value defers to GerenciamentoItens<canal>, where only 2 switches
            ' it off. Example: global 1 and channel 3 set to 2 turns it off for channel 3 only.
            intTipo = Utils.CInt(Utils.Config("GerenciamentoItens"))
            If intTipo = 2 Then
                Me.UtilizaGerenciamentoItens = False
            Else
                intTipo = Utils.CInt(Utils.Config("GerenciamentoItens" & Me.Usuario.Canal.ToString))
                Me.UtilizaGerenciamentoItens = intTipo <> 2
            End If

            ' Same two-level rule for item confirmation. When confirmation is off, the
            ' confirmation states are fed "1" automatically.
            intTipo = Utils.CInt(Utils.Config("ConfirmaItens"))
            If intTipo = 2 Then
                UtilizaConfirmacaoItens = False
            Else
                intTipo = Utils.CInt(Utils.Config("ConfirmaItens" & Me.Usuario.Canal.ToString))
                Me.UtilizaConfirmacaoItens = intTipo <> 2
            End If

            If Me.UtilizaEtapas Then
                ' With flexible steps the step comes from each OP later, so the dialogue starts at
                ' the OP prompt and only announces the user's main step, if any.
                If Me.Usuario.EtapaFlexivel Then
                    Me.Fluxo = Fluxograma.OP
                    If Me.Usuario.EtapaPrincipal > 0 Then
                        Dim rowEtapa As DataRow
                        rowEtapa = Me.Usuario.Etapa(Me.Usuario.EtapaPrincipal)
                        If rowEtapa("f0392titulointegracao") IsNot DBNull.Value Then
                            Me.Usuario.Alerta(rowEtapa("f0392titulointegracao").ToString)
                        End If
                    End If
                Else
                    ' With fixed steps, the first fixed step is used directly when the user is
                    ' allowed to use it. Otherwise the user must type a step first.
                    If Me.Usuario.EtapaFixa.Count > 0 AndAlso Me.EtapaPorUsuarioExiste(Me.Usuario.EtapaFixa(0), True) Then
                        Me.Fluxo = Fluxograma.OP
                        Me.Etapa = Me.Usuario.Etapa(Me.Usuario.EtapaFixa(0))
                        If Me.Etapa("f0392titulointegracao") IsNot DBNull.Value Then
                            Me.Usuario.Alerta(Me.Etapa("f0392titulointegracao").ToString)
                        End If
                    Else
                        Me.Fluxo = Fluxograma.Etapa
                    End If
                End If
            Else
                Me.Fluxo = Fluxograma.OP
            End If

            ' In-memory item list. The autoincrement id only orders rows internally;
            ' SalvaOrdemProducao numbers items by position instead, so deleting a row leaves no
            ' gaps in the saved ids.
            Me.Itens = New DataTable
            Me.Itens.Columns.Add("id", GetType(Integer))
            Me.Itens.Columns.Add("tipo", GetType(String))
            Me.Itens.Columns.Add("item", GetType(Integer))
            Me.Itens.Columns.Add("quantidade", GetType(Double))
            Me.Itens.Columns.Add("lote", GetType(String))
            Me.Itens.Columns.Add("faturaraparte", GetType(Boolean))
            Me.Itens.Columns.Add("instrucao", GetType(Integer))
            With Me.Itens.Columns("id")
                .AutoIncrement = True
                .AutoIncrementSeed = 1
                .AutoIncrementStep = 1
            End With

            ' The structure is queried by routine number. The added valor column lives on the
            ' shared table, so writes made through rows of CamposPersonalizadosPorEtapa land here
            ' and survive between OPs.
            Me.CamposPersonalizadosGeral = Utils.ConverteStringDataTable("t0689", Me.Usuario.ExecutaFuncao(Funcoes.ConsultaEstruturaCamposPersonalizadosContratos, Me.NumeroRotina.ToString))
            Me.CamposPersonalizadosGeral.Columns.Add("valor", GetType(String))
            ' DefaultView is a live view over the same table. ExecutaFluxoOp later narrows it per
            ' step through RowFilter.
            Me.CamposPersonalizadosPorEtapa = Me.CamposPersonalizadosGeral.DefaultView

            Me.Constantes = Utils.ConverteStringDataTable("t0690", Me.Usuario.ExecutaFuncao(Funcoes.ConsultaEstruturaConstantes))
            Me.Valores = New DataTable
            Me.Valores.Columns.Add("campo", GetType(Int32))
            Me.Valores.Columns.Add("tipo", GetType(Int32))
            Me.Valores.Columns.Add("valor", GetType(String))

            ' Automatic swap applies only to routine 708 with TrocaAutomatica equal to 1. Any
            ' listed step that the user cannot resolve, or a missing width field, makes
            ' initialisation fail with the same alert.
            Me.PermiteRealizarTrocaAutomaticaDeItens = (Me.NumeroRotina = 708 AndAlso Utils.CInt(Utils.Config("TrocaAutomatica")) = 1)
            If Me.PermiteRealizarTrocaAutomaticaDeItens Then
                Me.EtapasQuePermitemTrocaAutomaticaDeItens = RetornaEtapasDeTroca()
                If Not Me.ConfiguraçãoDaEtapaDeTrocaÉVálida() Then
                    Me.Usuario.Alerta("CONF TROCA AUTO" & vbCr & "INVALIDA")
                    Return False
                End If

                Me.NumeroDoCampoQueSolicitaLarguraDoItem = Utils.CInt(Utils.Config("TrocaCampo"))
                ' Campo returns Nothing when no custom field of this routine has the configured
                ' number, so a wrong TrocaCampo value is caught here rather than during an OP.
                If Campo(Me.NumeroDoCampoQueSolicitaLarguraDoItem) Is Nothing Then
                    Me.Usuario.Alerta("CONF TROCA AUTO" & vbCr & "INVALIDA")
                    Return False
                End If
            End If

            Me.Autoclave = Utils.CInt(Utils.Config("Autoclave")) = 1
            If Me.Autoclave Then
                Dim arrEtapas() As String
                Dim i As Integer

                ' AutoclaveEtapas is split on semicolons and only entries that convert to a number
                ' above zero are kept. For example "2;;5" yields steps 2 and 5.
                arrEtapas = Utils.Config("AutoclaveEtapas").Split(";"c)
                Me.AutoclaveEtapas = New List(Of Integer)
                For i = 0 To arrEtapas.Length - 1
                    If Utils.CInt(arrEtapas(i)) > 0 Then Me.AutoclaveEtapas.Add(Utils.CInt(arrEtapas(i)))
                Next
                Me.AutoclaveCampoMaquina = Utils.CInt(Utils.Config("AutoclaveCampoMaquina"))
                Me.AutoclaveCampoBico = Utils.CInt(Utils.Config("AutoclaveCampoBico"))
            End If

            'Se existir ordem de produção na primeira chamada do método, o fluxo altera para solicitar sombente ordem de produção.
            'Não existe controle de etapas.
            If Me.OrdemProducao > 0 Then
                Dim dtHoraInicio As Date

                Me.Fluxo = Fluxograma.OP

                ' ExecutaFluxoOp overwrites HoraInicio with Now, so the value brought in from the
                ' previous routine is saved first and put back when the OP step accepts the
                ' number.
                dtHoraInicio = Me.HoraInicio

                If ExecutaComandoTeclado(Me.OrdemProducao.ToString) Then
                    'Coloca a hora de inicio de volta para mostrar o alerta corretamente.
                    Me.HoraInicio = dtHoraInicio
                End If
            End If

            ' Created after the preloaded OP is handled. The lot memory therefore starts empty for
            ' every session of this routine.
            Me.Lotes = New Hashtable

            'Mensagem de início e preenchimento inicial das variáveis.
            Me.AtualizaTela()
            Return True
        End Function

        ''' <summary>
        ''' Folds the configured swap steps with AndAlso. Every step must resolve through
        ''' Usuario.Etapa, any unknown one makes the result False, and an empty list yields True.
        ''' </summary>
        Private Function ConfiguraçãoDaEtapaDeTrocaÉVálida() As Boolean
            'Todas as etapas precisam ser validadas.
            Return Me.EtapasQuePermitemTrocaAutomaticaDeItens.Aggregate(True, Function(current, códigoDaEtapa) (current AndAlso (Not IsNothing(Me.Usuario.Etapa(códigoDaEtapa)))))
        End Function

        ''' <summary>
        ''' Splits TrocaEtapa on semicolons and converts every piece. Unlike the autoclave list,
        ''' pieces that convert to 0 are kept. When the setting is Nothing the list stays empty.
        ''' </summary>
        Private Function RetornaEtapasDeTroca() As List(Of Integer)
            Dim stringEtapasComSeparadorPontoEVirgula As String
            Dim colecaoEtapas As New List(Of Integer)

            stringEtapasComSeparadorPontoEVirgula = Utils.Config("TrocaEtapa")
            If Not IsNothing(stringEtapasComSeparadorPontoEVirgula) Then
                Dim etapasSeparadasPorPontoEVirgula() As String
                etapasSeparadasPorPontoEVirgula = stringEtapasComSeparadorPontoEVirgula.Split(";"c)
                colecaoEtapas.AddRange(etapasSeparadasPorPontoEVirgula.Select(Function(e) Utils.CInt(e)))
            End If

            Return colecaoEtapas
        End Function

        ''' <summary>
        ''' The session may end only at the start or end state; every other state still holds an OP
        ''' in progress.
        ''' </summary>
        Public Overrides Function Sair() As Boolean
            Return Me.Fluxo = Fluxograma.Inicio OrElse Fluxo = Fluxograma.Fim
        End Function

#End Region

#Region "Privates"

        ''' <summary>
        ''' Returns the first custom field row whose f0689idcampo equals numero, or Nothing when
        ''' none matches. It searches the unfiltered table, not the per-step view.
        ''' </summary>
        Public Function Campo(numero As Integer) As DataRow
            Return (From cpo In Me.CamposPersonalizadosGeral Where Convert.ToInt32(cpo("f0689idcampo")) = numero Select cpo).FirstOrDefault
        End Function

        ''' <summary>
        ''' Counts only ITEM rows. The result drives the "at least one item" rule of steps flagged
        ''' f0392exigeitens and help topic 104.
        ''' </summary>
        Private Function QuantidadeItensInseridos() As Integer
            'Conta a quantidade de itens inseridos pelo usuário que não são instrução ( Rotina 708 )
            Dim intItemInseridos As Integer

            intItemInseridos = 0
            For i As Integer = 0 To Me.Itens.Rows.Count - 1
                If String.Equals(Me.Itens.Rows(i).Item("tipo").ToString, "ITEM") Then
                    intItemInseridos += 1
                End If
            Next

            Return intItemInseridos
        End Function

        Private Function QuantidadeInstrucoesInseridas() As Integer
            'Conta a quantidade de instruções inseridas pelo usuário ( Rotina 708 )
            Dim intInstrucoesInseridas As Integer

            intInstrucoesInseridas = 0
            For i As Integer = 0 To Me.Itens.Rows.Count - 1
                If String.Equals(Me.Itens.Rows(i).Item("tipo").ToString, "INSTRUC") Then
                    intInstrucoesInseridas += 1
                End If
            Next

            Return intInstrucoesInseridas
        End Function

        ''' <summary>
        ''' A lone "." or "," is a request to read the connected equipment: a single control
        ''' character is sent through Usuario.Imprime and True is returned, so the caller rejects
        ''' the entry and stays on the same step.
        ''' </summary>
        Private Function SolicitacaoLeituraEquipamentos(ByVal comando As String) As Boolean
            If String.Equals(comando, ".") OrElse String.Equals(comando, ",") Then
                Me.Usuario.Imprime(ChrW(5))
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Asks the server whether the OP may be worked. With steps, the payload is "ordem;step".
        ''' The reply 1 means valid, 0 means unknown OP, -1 means the OP is at another step, -2
        ''' means the step was already used, and anything else is treated as a bad code.
        ''' </summary>
        Protected Overridable Function OrdemProducaoExiste(ByVal ordem As Integer, ByVal params() As String) As Boolean
            Dim intRetorno As Integer

            If Me.UtilizaEtapas Then
                intRetorno = Utils.CInt(Me.Usuario.ExecutaFuncao(Funcoes.ValidaOrdemProducaoEtapa, ordem.ToString & ";" & Me.Etapa("f0392idetapaproducao").ToString))
            Else
                intRetorno = Utils.CInt(Me.Usuario.ExecutaFuncao(Funcoes.ValidaOrdemProducao, ordem.ToString))
            End If

            If intRetorno = 0 Then
                Me.Usuario.Alerta("OP NAO EXISTE")
                Return False
            ElseIf intRetorno = -1 Then
                Dim rowEtapa As DataRow
                Dim intEtapa As Integer

                ' For the wrong-step case the OP's actual step is fetched so the alert can show
                ' that step's title when one exists.
                intEtapa = Utils.CInt(Me.Usuario.ExecutaFuncao(Funcoes.ConsultaEtapaOrdemProducao, ordem.ToString))

                rowEtapa = Me.Usuario.Etapa(intEtapa)

                If rowEtapa Is Nothing OrElse rowEtapa("f0392titulointegracao") Is DBNull.Value Then
                    Me.Usuario.Alerta("ETAPA INCORRETA")
                Else
                    Me.Usuario.Alerta("ETAPA INCORRETA" & vbCr & rowEtapa("f0392titulointegracao").ToString)
                End If
                Return False
            ElseIf intRetorno = -2 Then
                Me.Usuario.Alerta("ETAPA JA" & vbCr & "UTILIZADA")
                Return False
            ElseIf intRetorno <> 1 Then
                Me.Usuario.Alerta("COD INCORRETO")
                Return False
            End If

            Return True
        End Function

        ''' <summary>
        ''' The server reply must be exactly 1 for the instruction code to be accepted.
        ''' </summary>
        Private Function InstrucaoProducaoExiste(ByVal códigoInstrução As Integer) As Boolean
            If (Utils.CInt(Me.Usuario.ExecutaFuncao(Funcoes.ValidaInstrucaoProducao, códigoInstrução.ToString)) <> 1) Then
                Me.Usuario.Alerta("INSTR NAO EXISTE")
                Return False
            End If
            Return True
        End Function
        Private Function ItemProducaoOrdemProducaoValido(ByVal ordem As Integer, ByVal códigoDoItem As Integer) As Boolean
            'Rotina 788 pode partir de qualquer etapa, a etapa do estoque bandas não varia.
            Dim códigoEtapaEstoquebanda As Integer
            ' The payload is "ordem;step;item", built from the configured EtapaEstoqueBanda step
            ' rather than the current one.
            códigoEtapaEstoquebanda = Utils.CInt(Utils.Config("EtapaEstoqueBanda"))
            If (Utils.CInt(Me.Usuario.ExecutaFuncao(Funcoes.ValidaItemProducao, ordem.ToString & ";" & códigoEtapaEstoquebanda.ToString & ";" & códigoDoItem.ToString)) <> 1) Then
                Me.Usuario.Alerta("ITEM INVALIDO")
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Checks a recipe quantity in one of two modes. With a percentage variation, the bounds
        ''' are that percentage around the planned quantity. Otherwise the fixed minimum and maximum
        ''' apply, each only when above zero. Example: planned 100 with 5% gives bounds 95 and 105,
        ''' so 94 is rejected with the minimum shown to three decimals.
        ''' </summary>
        Private Function QuantidadeItemReceitaValido(ByVal rowItem As DataRow, ByVal quantidadeItem As Double) As Boolean
            Dim blnMinimo As Boolean
            Dim blnMaximo As Boolean
            Dim dblMinimo As Double
            Dim dblMaximo As Double
            Dim dblQuantidadePrevista As Double

            If Utils.CDbl(rowItem("f0849percvariacao")) > 0 Then
                dblQuantidadePrevista = Utils.CDbl(rowItem("f0849quantidadeprevista"))
                blnMinimo = True
                blnMaximo = True
                dblMinimo = dblQuantidadePrevista * (1 - Utils.CDbl(rowItem("f0849percvariacao")) / 100)
                dblMaximo = dblQuantidadePrevista * (1 + Utils.CDbl(rowItem("f0849percvariacao")) / 100)
            Else
                ' In fixed mode a zero or negative limit means no limit on that side. For example,
                ' minimum 0 and maximum 50 accepts anything up to 50.
                blnMinimo = Utils.CDbl(rowItem("f0849quantidademinima")) > 0
                If blnMinimo Then
                    dblMinimo = Utils.CDbl(rowItem("f0849quantidademinima"))
                End If
                blnMaximo = Utils.CDbl(rowItem("f0849quantidademaxima")) > 0
                If blnMaximo Then
                    dblMaximo = Utils.CDbl(rowItem("f0849quantidademaxima"))
                End If
            End If

            If blnMinimo AndAlso quantidadeItem < dblMinimo Then
                Me.Usuario.Alerta(String.Format("{0}{1}{2:N3}", "MINIMO", vbCr, dblMinimo))
                Return False
            End If
            If blnMaximo AndAlso quantidadeItem > dblMaximo Then
                Me.Usuario.Alerta(String.Format("{0}{1}{2:N3}", "MAXIMO", vbCr, dblMaximo))
                Return False
            End If

            Return True
        End Function

        ''' <summary>
        ''' Turns a gross reading into a net amount by subtracting the total weight recorded at step
        ''' SubtracaoEtapa. Because quantidadeItem is ByRef, the caller's entry is replaced with the
        ''' result.
        ''' </summary>
        Private Function QuantidadePesoReceitaValido(ByRef quantidadeItem As String) As Boolean
            Dim dblPeso As Double
            Dim dblQuantidade As Double

            dblPeso = Utils.CDbl(Me.Usuario.ExecutaFuncao(Funcoes.ConsultaPesoTotalEtapaAnteriorOrdemProducao, Me.OrdemProducao.ToString & ";" & Me.SubtracaoEtapa.ToString))
            dblQuantidade = Utils.CDbl(quantidadeItem)

            ' A missing or zero previous weight cannot be subtracted, so the entry is refused.
            If Not dblPeso > 0 Then
                Me.Usuario.Alerta("PESO INICIAL" & vbCr & "NAO DEFINIDO")
                Return False
            End If

            ' The new reading must be strictly greater than the previous total; an equal reading
            ' is refused as well.
            If dblPeso >= dblQuantidade Then
                Me.Usuario.Alerta("PESO ABAIXO" & vbCr & "DO ESPERADO")
                Return False
            End If

            ' Example: previous total 12.5 and reading 20 give "7.500", which the caller then
            ' range-checks and stores as the recipe quantity.
            quantidadeItem = String.Format("{0:F3}", dblQuantidade - dblPeso)
            Return True
        End Function

        Private Function DesenhoOrdemProducaoValido(ByVal ordem As Integer, ByVal desenho As Integer) As Boolean
            If (Utils.CInt(Me.Usuario.ExecutaFuncao(Funcoes.ValidaDesenhoOrdemProducao, ordem.ToString & ";" & desenho.ToString)) <> 1) Then
                Me.Usuario.Alerta("DESENHO INVALIDO")
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Used when the step confirms by drawing size. The payload is "ordem;size", and only a
        ''' reply of 1 is accepted.
        ''' </summary>
        Private Function TamanhoDesenhoOrdemProducaoValido(ByVal ordem As Integer, ByVal tamanho As Integer) As Boolean
            If (Utils.CInt(Me.Usuario.ExecutaFuncao(Funcoes.ValidaTamanhoDesenhoOrdemProducao, ordem.ToString & ";" & tamanho.ToString)) <> 1) Then
                Me.Usuario.Alerta("TAMANHO INVALIDO")
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Validates and normalises the answer for the current custom field. Because valor is
        ''' ByRef, a remembered value, a reformatted date or an alternative's value id replaces what
        ''' the user typed. When the field is the configured width field for automatic swap, it also
        ''' prepares the sub-size choice.
        ''' </summary>
        Private Function ValorCampoPersonalizadoExiste(ByRef valor As String) As Boolean
            With Me.CamposPersonalizadosPorEtapa(Me.CampoPersonalizadoAtual).Row
                ' An empty answer is accepted as-is for optional fields. For required fields it is
                ' accepted only when the field keeps its last value and a previous value exists,
                ' and that value is then reused.
                If String.Equals(valor, String.Empty) Then
                    If Utils.CBool(.Item("f0691obrigatorio"), True) Then
                        'Se o campo for obrigatório leio a constante definida como padrão dele.
                        If Not Utils.CBool(.Item("f0689mantemultimovalor"), False) OrElse String.Equals(Utils.CStr(.Item("valor")), String.Empty) Then
                            Return False
                        End If
                        valor = .Item("valor").ToString
                    End If
                Else
                    ' Non-empty answers are checked by field type. Text is taken unchanged, and an
                    ' unknown type code is refused.
                    Select Case CType(Utils.CInt(.Item("f0689tipo")), Consts.TiposCamposPersonalizados)
                        Case Consts.TiposCamposPersonalizados.Logico
                            If Not Me.ValorBooleanoValido(valor) Then
                                Return False
                            End If
                        Case Consts.TiposCamposPersonalizados.Data
                            If Not Utils.CDate(valor) Then
                                Me.Usuario.Alerta("DDMMAA")
                                Return False
                            End If
                            ' A valid ddmmyy entry is rewritten as dd/mm/yy by inserting slashes
                            ' after the second and fourth characters.
                            valor = valor.Substring(0, 2) & "/" & valor.Substring(2, 2) & "/" & valor.Substring(4)
                        Case Consts.TiposCamposPersonalizados.Numerico
                            ' Numeric fields refuse any entry that converts to 0.
                            If Utils.CDbl(valor) = 0 Then
                                Return False
                            End If
                        Case Consts.TiposCamposPersonalizados.Alternativas
                            Dim countConstante As Integer
                            Dim intCodigoConst As Integer

                            ' The typed number is an integration code. When the field has per-step
                            ' alternatives and steps are in use, the match must also be for the
                            ' current step; otherwise any step matches. Exactly one match replaces
                            ' valor with that alternative's f0690idvalor.
                            intCodigoConst = Utils.CInt(valor)
                            If Me.UtilizaEtapas AndAlso Utils.CBool(.Item("f0689alternativasporetapa"), False) Then
                                Dim intEtapa As Integer
                                intEtapa = Utils.CInt(Me.Etapa("f0392idetapaproducao"))
                                countConstante = (From con In Me.Constantes Where (CInt(con("f0689idcampo")) = Me.CampoPersonalizadoCodigo AndAlso CInt(con("f0392idetapaproducao")) = intEtapa AndAlso CInt(con("f0690codigointegracao")) = intCodigoConst) Select con).Count
                                If countConstante = 1 Then
                                    'Se existir somente uma constante a desconsidero a codificação deixada pelo usuário.
                                    valor = (From con In Me.Constantes Where (CInt(con("f0689idcampo")) = Me.CampoPersonalizadoCodigo AndAlso CInt(con("f0392idetapaproducao")) = intEtapa AndAlso CInt(con("f0690codigointegracao")) = intCodigoConst) Select con).SingleOrDefault()("f0690idvalor").ToString
                                End If
                            Else
                                countConstante = (From con In Me.Constantes Where (CInt(con("f0689idcampo")) = Me.CampoPersonalizadoCodigo AndAlso CInt(con("f0690codigointegracao")) = intCodigoConst) Select con).Count
                                If countConstante = 1 Then
                                    'Se existir somente uma constante a desconsidero a codificação deixada pelo usuário.
                                    valor = (From con In Me.Constantes Where (CInt(con("f0689idcampo")) = Me.CampoPersonalizadoCodigo AndAlso CInt(con("f0690codigointegracao")) = intCodigoConst) Select con).SingleOrDefault()("f0690idvalor").ToString
                                End If
                            End If
                            ' No match means an unknown code. More than one match means the
                            ' configuration is ambiguous, so the entry is refused either way.
                            If countConstante = 0 Then
                                Me.Usuario.Alerta("CODIGO" & vbCr & "INVALIDO")
                                Return False
                            ElseIf countConstante > 1 Then
                                Me.Usuario.Alerta("MUITOS! ERRO CAD")
                                Return False
                            End If
                        Case Consts.TiposCamposPersonalizados.Texto
                        Case Else
                            Me.Usuario.Alerta("TIPO INVALIDO")
                            Return False
                    End Select
                    ' The stored value is the normalised one, such as the value id or the slashed
                    ' date, so a later empty entry reuses it without converting again.
                    If Utils.CBool(.Item("f0689mantemultimovalor"), False) Then
                        .Item("valor") = valor
                    End If
                End If
            End With

            ' Swap logic runs only when the current OP's step allows automatic swap and this field
            ' is the configured width field. The typed width is then matched against the OP's
            ' items on the server.
            If Me.PermiteRealizarTrocaDoItemAtual AndAlso Utils.CInt(CamposPersonalizadosPorEtapa.Item(Me.CampoPersonalizadoAtual).Row.Item("f0689idcampo")) = Me.NumeroDoCampoQueSolicitaLarguraDoItem Then
                Dim quantidadeDeItensQueCorrespondemAoTamanhoDigitado As Integer
                quantidadeDeItensQueCorrespondemAoTamanhoDigitado = Me.RetornaQuantidadeDeItensQueCorrespondemAoTamanhoDigitado(Utils.CInt(valor))

                ' No matching item shows an alert, and the code then reaches the Return False
                ' further down because the count is not 1.
                If quantidadeDeItensQueCorrespondemAoTamanhoDigitado = 0 Then
                    Me.Usuario.Alerta("VALOR INVALIDO")
                End If

                ' Several matches need a sub-size choice. The server's sub-size list must contain
                ' exactly one entry per matching item, or the entry is refused as a registration
                ' error.
                If quantidadeDeItensQueCorrespondemAoTamanhoDigitado > 1 Then
                    Dim subTamanhosDosItensQueCorrespondemAoTamanhoDigitado As List(Of String)
                    subTamanhosDosItensQueCorrespondemAoTamanhoDigitado = Me.RetornaSubTamanhoDosItensQueCorrespondemAoTamanhoDigitado(Utils.CInt(valor))
                    If subTamanhosDosItensQueCorrespondemAoTamanhoDigitado.Count <> quantidadeDeItensQueCorrespondemAoTamanhoDigitado Then
                        Me.Usuario.Alerta("MUITOS VALORES" & vbCr & "CAD INVALIDO")
                        Return False
                    End If
                    Me.DeveIrParaFluxoDeCapturaDoCodigoDoSubTamanho = True
                    For Each subTamanho As String In subTamanhosDosItensQueCorrespondemAoTamanhoDigitado
                        ' Each sub-size is numbered from 1 and appended, so a list A, B gives "1:A
                        ' 2:B ". Equal strings get the number of their first occurrence, because
                        ' IndexOf finds the first one.
                        Me.SubTamanhosEncontradosParaTamanhoDigitadoParaQueUsuarioEscolha = Me.SubTamanhosEncontradosParaTamanhoDigitadoParaQueUsuarioEscolha & (subTamanhosDosItensQueCorrespondemAoTamanhoDigitado.IndexOf(subTamanho) + 1).ToString & ":" & subTamanho & " "
                    Next
                    Me.TamanhoDoItemDigitadoPeloUsuarioParaTrocaAutomaticaDeItens = Utils.CInt(valor)
                    Return True
                End If

                ' A single match needs no choice; the width is kept and the index stays at its
                ' current value.
                If quantidadeDeItensQueCorrespondemAoTamanhoDigitado = 1 Then
                    Me.TamanhoDoItemDigitadoPeloUsuarioParaTrocaAutomaticaDeItens = Utils.CInt(valor)
                Else
                    Return False
                End If

            End If

            Return True
        End Function

        ''' <summary>
        ''' Stores the item, quantity, lot and separate-billing flag accepted in the F1 steps. The
        ''' instrucao column stays empty for ITEM rows.
        ''' </summary>
        Private Sub RegistraItem()
            Dim rowItens As DataRow
            rowItens = Me.Itens.NewRow

            rowItens("tipo") = "ITEM"
            rowItens("item") = Me.Item
            rowItens("quantidade") = Me.Quantidade
            rowItens("lote") = Me.Lote
            rowItens("faturaraparte") = Me.FaturarAParte

            Me.Itens.Rows.Add(rowItens)
        End Sub

        ''' <summary>
        ''' Scans from the end and removes only the most recent ITEM row, leaving later instructions
        ''' in place. It alerts in both outcomes and returns whether a row was removed.
        ''' </summary>
        Private Function ExcluiUltimoItem() As Boolean
            Dim blnItemExcluido As Boolean

            blnItemExcluido = False
            For i As Integer = Me.Itens.Rows.Count - 1 To 0 Step -1
                If String.Equals(Me.Itens.Rows(i).Item("tipo").ToString, "ITEM") Then
                    blnItemExcluido = True
                    Me.Itens.Rows.RemoveAt(i)
                    Exit For
                End If
            Next
            If blnItemExcluido Then
                Me.Usuario.Alerta("EXCLUIDO COM" & vbCr & "SUCESSO")
            Else
                Me.Usuario.Alerta("NENHUM ITEM" & vbCr & "INSERIDO")
            End If

            Return blnItemExcluido
        End Function

        ''' <summary>
        ''' Adds an INSTRUC row holding only the instruction code. The item columns stay empty.
        ''' </summary>
        Private Sub RegistraInstrucao()
            Dim rowItens As DataRow
            rowItens = Me.Itens.NewRow

            rowItens("tipo") = "INSTRUC"
            rowItens("instrucao") = Me.Instrucao

            Me.Itens.Rows.Add(rowItens)
        End Sub

        ''' <summary>
        ''' Mirror of ExcluiUltimoItem for instructions: only the most recent INSTRUC row is
        ''' removed.
        ''' </summary>
        Private Function ExcluiUltimaInstrucao() As Boolean
            Dim blnInstrucaoExcluida As Boolean

            blnInstrucaoExcluida = False
            For i As Integer = Me.Itens.Rows.Count - 1 To 0 Step -1
                If String.Equals(Me.Itens.Rows(i).Item("tipo").ToString, "INSTRUC") Then
                    blnInstrucaoExcluida = True
                    Me.Itens.Rows.RemoveAt(i)
                    Exit For
                End If
            Next
            If blnInstrucaoExcluida Then
                Me.Usuario.Alerta("EXCLUIDO COM" & vbCr & "SUCESSO")
            Else
                Me.Usuario.Alerta("NENHUMA INSTR" & vbCr & "INSERIDA")
            End If

            Return blnInstrucaoExcluida
        End Function

        ''' <summary>
        ''' Empty hook that runs while the op node is still open, so a derived routine can add its
        ''' own nodes to the saved document.
        ''' </summary>
        Protected Overridable Sub PersonalizaOrdemProducaoAntesSalvar()

        End Sub

        ''' <summary>
        ''' Adds fixed constants from configuration. Consts&lt;canal&gt; gives a count, and each
        ''' Const&lt;canal&gt;-&lt;i&gt; must have five semicolon fields: routine, step, field code,
        ''' A or C, and value. Example: "0;0;12;A;7" adds a cpo with code 12, an empty val and const
        ''' 7. Any malformed entry aborts the save.
        ''' </summary>
        Private Function SalvaConstantesOrdemProducao(ByVal códigoDaEtapa As Integer) As Boolean
            Dim strConfig() As String
            With Me.Usuario
                For i As Integer = 1 To Utils.CInt(Utils.Config("Consts" & .Canal.ToString))
                    strConfig = Utils.CStr(Utils.Config("Const" & .Canal.ToString & "-" & i.ToString)).Split(";"c)
                    If strConfig.Length <> 5 Then
                        .Alerta("ERRO CONFIG" & vbCr & "CONSTANTES")
                        Return False
                    End If
                    If Utils.CInt(strConfig(2)) <= 0 Then
                        .Alerta("ERRO CONFIG CPO" & vbCr & "CONSTANTES")
                        Return False
                    End If
                    If strConfig(3).ToUpper <> "A" AndAlso strConfig(3).ToUpper <> "C" Then
                        .Alerta("ERRO CONFIG TIPO" & vbCr & "CONSTANTE A/C")
                        Return False
                    End If
                    ' A 0 in the routine or step field acts as a wildcard, so an entry applies to
                    ' every routine or every step. Non-matching entries are skipped silently.
                    If Utils.CInt(strConfig(0)) = 0 OrElse Utils.CInt(strConfig(0)) = Me.NumeroRotina Then
                        If Utils.CInt(strConfig(1)) = 0 OrElse Utils.CInt(strConfig(1)) = códigoDaEtapa Then
                            Me.Nivel("cpo")
                            Me.Atributo("cod", Utils.CInt(strConfig(2)).ToString)
                            If String.Equals(strConfig(3).ToUpper, "A") Then
                                Me.Atributo("val", String.Empty)
                                Me.Atributo("const", strConfig(4))
                            Else
                                Me.Atributo("val", strConfig(4))
                                Me.Atributo("const", String.Empty)
                            End If
                            Me.Nivel()
                        End If
                    End If
                Next
            End With
            Return True
        End Function

        ''' <summary>
        ''' Forgets the current OP so the next one starts clean. Lotes, Recusa, the autoclave
        ''' choices and the swap values are not reset here.
        ''' </summary>
        Private Sub LimpaMemoriaOrdemProducao()
            Me.OrdemProducao = 0
            Me.Receita.Rows.Clear()
            Me.Itens.Rows.Clear()
            Me.Valores.Rows.Clear()
            Me.NovaLinha = 0
            Me.NovaEtapa = 0
        End Sub

        ''' <summary>
        ''' Overridable hooks used by the new line and new step states. Here they accept any value
        ''' that passed the existence checks.
        ''' </summary>
        Protected Overridable Function LinhaProducaoValida(ByVal linha As Integer) As Boolean
            Return True
        End Function

        Protected Overridable Function EtapaProducaoValida(ByVal códigoDaEtapa As Integer) As Boolean
            Return True
        End Function

        Protected Overridable Function EtapaProducaoValida(ByVal linha As Integer, ByVal códigoDaEtapa As Integer) As Boolean
            Return True
        End Function

        Private Function CodigoRecusaExiste(ByVal códigoRecusa As Integer) As Boolean
            If Utils.CInt(Me.Usuario.ExecutaFuncao(Funcoes.ValidaCodigoRecusa, códigoRecusa.ToString)) <> 1 Then
                Me.Usuario.Alerta("CODIGO INVALIDO")
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Called after a successful save. A simple execution, or a step flagged for automatic
        ''' logoff, ends the session; otherwise the flow stays at the OP prompt set by the caller.
        ''' </summary>
        Protected Overridable Sub OrdemProducaoSalvo(ByVal forçaLogoffAutomático As Boolean)
            If Me.ExecucaoSimples OrElse forçaLogoffAutomático Then
                Me.Fluxo = Fluxograma.Fim
            End If
        End Sub

        ''' <summary>
        ''' Compares the step the server now reports for the OP with the step this session holds. It
        ''' is used just before saving to detect that the OP has moved on.
        ''' </summary>
        Private Function ValidaEtapaProducaoOrdemProducao() As Boolean
            Dim intEtapa As Integer

            intEtapa = Utils.CInt(Me.Usuario.ExecutaFuncao(Funcoes.ConsultaEtapaOrdemProducao, Me.OrdemProducao.ToString))
            Return Utils.CInt(Me.Etapa("f0392idetapaproducao")) = intEtapa
        End Function
        ''' <summary>
        ''' The payload is "ordem;width". The reply is the number of the OP's items with that width.
        ''' </summary>
        Private Function RetornaQuantidadeDeItensQueCorrespondemAoTamanhoDigitado(tamanho As Integer) As Integer
            Return Utils.CInt(Me.Usuario.ExecutaFuncao(Funcoes.RetornaQuantidadeDeItensQueCorrespondemAoTamanhoDigitado, Me.OrdemProducao.ToString & ";" & tamanho.ToString))
        End Function
        ''' <summary>
        ''' Same payload as above. The reply is a pipe-separated list such as "A|B", returned as a
        ''' list in server order.
        ''' </summary>
        Private Function RetornaSubTamanhoDosItensQueCorrespondemAoTamanhoDigitado(tamanho As Integer) As List(Of String)
            Dim subTamanhos As String() = Me.Usuario.ExecutaFuncao(Funcoes.RetornaSubTamanhosDosItensQueCorrespondemAoTamanhoDigitado, Me.OrdemProducao.ToString & ";" & tamanho.ToString).Split("|"c)
            Return subTamanhos.ToList
        End Function
        ''' <summary>
        ''' A machine is valid when Autoclave&lt;machine&gt;-Bicos is configured above zero. For
        ''' example, machine 3 with a value of 4 is accepted.
        ''' </summary>
        Private Function ValidaMaquinaAutoclave(ByVal maquina As Integer) As Boolean
            If Utils.CInt(Utils.Config("Autoclave" & maquina.ToString & "-Bicos")) > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' A nozzle must lie between 1 and the nozzle count of the machine already chosen. With 4
        ''' nozzles, 1 to 4 pass and 5 fails. AutoclaveMaquina must therefore be set before this
        ''' runs.
        ''' </summary>
        Private Function ValidaBicoMaquinaAutoclave(ByVal bico As Integer) As Boolean
            If bico > 0 AndAlso bico <= Utils.CInt(Utils.Config("Autoclave" & Me.AutoclaveMaquina.ToString & "-Bicos")) Then
                Return True
            Else
                Return False
            End If
        End Function

        Private Function ValidaMaquinaBicoRodadaAutoclave(ByVal bico As Integer) As Boolean
            Dim strConsulta As String

            ' The payload is "machine field;nozzle field;machine;nozzle". A reply of 0 means that
            ' nozzle of that machine is taken in the current run.
            strConsulta = Me.AutoclaveCampoMaquina.ToString & ";" & Me.AutoclaveCampoBico.ToString & ";" & Me.AutoclaveMaquina & ";" & bico.ToString
            If Utils.CInt(Me.Usuario.ExecutaFuncao(Funcoes.ValidaMaquinaBicoRodadaAutoclave, strConsulta)) = 0 Then
                Me.Usuario.Alerta("BICO AUTOCLAVE" & vbCr & "JA UTILIZADO")
                Return False
            End If

            Return True
        End Function

        ''' <summary>
        ''' Checked for every OP while autoclave is enabled, not only at autoclave steps. A reply of
        ''' 0 blocks new OPs until the open run is finished.
        ''' </summary>
        Private Function ValidaRodadaAutoclaveAndamento(ByVal ordemDeProdução As Integer) As Boolean
            If Utils.CInt(Me.Usuario.ExecutaFuncao(Funcoes.ValidaOrdemProducaoRodadaAutoclave, ordemDeProdução.ToString)) = 0 Then
                Me.Usuario.Alerta("FAVOR FINALIZAR" & vbCr & "RODADA AUTOCLAVE")
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Salva a Rotina 708.
        ''' </summary>
        ''' <returns>True ou False.</returns>
        ''' <remarks>Utilizado pelas rotinas derivadas para salvar as informações da ordem de produção inseridas pelo usuário.</remarks>
        Protected Overridable Function SalvaOrdemProducao() As Boolean
            Dim strRetorno As String

            ' Builds the document as a root node named after the routine (for example r708)
            ' containing one op node. Autoclave, recipe, item, custom field, constant and novo
            ' nodes are nested inside op in that order.
            Me.Declaracao()
            Me.NivelPai("r" & Me.NumeroRotina.ToString)

            Me.Nivel("op")
            Me.Atributo("num", Me.OrdemProducao)
            If Me.UtilizaEtapas Then
                Me.Atributo("etapa", Utils.CInt(Me.Etapa("f0392idetapaproducao")))
            End If
            Me.Atributo("ini", Me.HoraInicio, True, True)
            Me.Atributo("fim", Me.HoraFim, True, True)

            If (Me.UtilizaRecusa) Then
                Me.Atributo("recusa", Me.Recusa)
            End If
            If (Me.PermiteRealizarTrocaDoItemAtual) Then
                Me.Atributo("trocaDeItens-Tamanho", Me.TamanhoDoItemDigitadoPeloUsuarioParaTrocaAutomaticaDeItens.ToString())
                Me.Atributo("trocaDeItens-IndiceSubTamanho", Me.IndiceSubTamanhoDoItemDigitadoPeloUsuarioParaTrocaAutomaticaDeItens.ToString())
            End If

            If Me.AutoclaveAtual Then
                Me.Nivel("autoclave")
                Me.Atributo("cmaq", Me.AutoclaveCampoMaquina)
                Me.Atributo("cbic", Me.AutoclaveCampoBico)
                Me.Atributo("maq", Me.AutoclaveMaquina)
                Me.Atributo("bic", Me.AutoclaveBico)
                Me.Nivel()
            End If

            ' Recipe rows are sent with their sequence, quantity and lot. Their fat attribute is
            ' always False, unlike user items.
            For i As Integer = 0 To Me.Receita.Rows.Count - 1
                With Me.Receita.Rows(i)
                    Me.Nivel("rec")
                    Me.Atributo("id", .Item("f0849sequencia").ToString)
                    Me.Atributo("qtd", .Item("quantidade").ToString)
                    Me.Atributo("lote", .Item("lote").ToString)
                    Me.Atributo("fat", False.ToString)
                    Me.Nivel()
                End With
            Next

            For i As Integer = 0 To Me.Itens.Rows.Count - 1
                With Me.Itens.Rows(i)
                    Me.Nivel("item")
                    ' The id is the row position plus one, not the internal autoincrement id, so
                    ' it runs 1..n after deletions.
                    Me.Atributo("id", i + 1)
                    Me.Atributo("tipo", .Item("tipo").ToString)
                    If String.Equals(.Item("tipo").ToString, "ITEM") Then
                        Me.Atributo("item", .Item("item").ToString)
                        Me.Atributo("qtd", .Item("quantidade").ToString)
                        Me.Atributo("lote", .Item("lote").ToString)
                        Me.Atributo("fat", .Item("faturaraparte").ToString)
                    Else
                        Me.Atributo("inst", .Item("instrucao").ToString)
                    End If
                    Me.Nivel()
                End With
            Next

            For i As Integer = 0 To Me.Valores.Rows.Count - 1
                With Me.Valores.Rows(i)
                    Me.Nivel("cpo")
                    Me.Atributo("cod", .Item("campo").ToString)
                    ' Alternative fields send their value as "const" with an empty "val"; every
                    ' other type does the reverse.
                    If Utils.CInt(.Item("tipo")) = Consts.TiposCamposPersonalizados.Alternativas Then
                        Me.Atributo("val", String.Empty)
                        Me.Atributo("const", .Item("valor").ToString)
                    Else
                        Me.Atributo("val", .Item("valor").ToString)
                        Me.Atributo("const", String.Empty)
                    End If
                    Me.Nivel()
                End With
            Next

            ' Constants are filtered by the chosen step, or by 0 when steps are not used. A
            ' configuration error here aborts the save before anything is sent.
            If Not SalvaConstantesOrdemProducao(If(UtilizaEtapas, Utils.CInt(Etapa("f0392idetapaproducao")), 0)) Then
                Return False
            End If

            If Me.UtilizaNovaLinhaEtapa Then
                Me.Nivel("novo")
                If Not Me.UtilizaApenasNovaEtapa Then
                    ' When only a new step is asked for, the linha attribute is left out and only
                    ' etapa is written.
                    Me.Atributo("linha", Me.NovaLinha)
                End If
                Me.Atributo("etapa", Me.NovaEtapa)
                Me.Nivel()
            End If

            PersonalizaOrdemProducaoAntesSalvar()

            ' These two closing calls match the op node and the routine root opened at the top.
            Me.Nivel()
            Me.Nivel()

            ' FZ toggles Salvar. When it is False the document is only printed and logged, and
            ' treated as a success reply.
            If Me.Salvar Then
                strRetorno = Me.Usuario.ExecutaOperacao(Me.NumeroRotina, Me.Doc.OuterXml)
            Else
                Console.WriteLine(Me.Doc.OuterXml)
                Me.Usuario.Log("SALVAR", Me.Doc.OuterXml, True, True)
                strRetorno = "1"
            End If

            ' Any reply other than 1 is shown to the user as the alert text. The OP state is kept,
            ' so the confirmation can be tried again.
            If Utils.CInt(strRetorno) <> 1 Then
                Me.Usuario.Alerta(strRetorno)
                Return False
            End If

            Me.Usuario.Alerta("* SALVO *")

            ' Clearing happens only after a successful save, so a failed save keeps all entered
            ' data.
            LimpaMemoriaOrdemProducao()

            Return True
        End Function

#End Region

#Region "Overridables"

        ''' <summary>
        ''' Moves the state by an offset in Fluxograma's declared order. This only works where the
        ''' target state directly follows or precedes the current one.
        ''' </summary>
        Public Overrides Sub MudaFluxo(ByVal incremento As Integer)
            Me.Fluxo = CType(Me.Fluxo + incremento, Fluxograma)
        End Sub

        ''' <summary>
        ''' Clears the display and writes the prompt for the current state. The recipe quantity
        ''' prompt shows the current recipe row's title, the custom field prompt shows the title
        ''' loaded by CampoPersonalizadoAtual, and the sub-size prompt shows the numbered menu.
        ''' </summary>
        Public Overrides Sub AtualizaTela()
            Me.Usuario.LimpaTela()
            Select Case Me.Fluxo
                Case Fluxograma.Etapa
                    Me.Usuario.Escreve("Informe a Etapa")
                Case Fluxograma.OP
                    Me.Usuario.Escreve(Me.MensagemSolicitaOrdemProducao)
                Case Fluxograma.ReceitaQuantidade
                    With Me.Receita.Rows(Me.ReceitaAtual)
                        Me.Usuario.Escreve(.Item("f0849titulointegracao").ToString)
                    End With
                Case Fluxograma.ReceitaLote
                    Me.Usuario.Escreve("Informe o Lote")
                Case Fluxograma.ReceitaConfirma
                    Me.Usuario.Escreve("Confirma Rec?" & vbCr & Me.ConfirmacaoSimNao)
                Case Fluxograma.Funcao
                    Me.Usuario.Escreve("Informe a Funcao")
                Case Fluxograma.F1_Item
                    Me.Usuario.Escreve("Informe o Item")
                Case Fluxograma.F1_Quantidade
                    Me.Usuario.Escreve("Informe a Quant")
                Case Fluxograma.F1_Lote
                    Me.Usuario.Escreve("Informe o Lote")
                Case Fluxograma.F1_Confirma
                    Me.Usuario.Escreve("Confirma Item?" & vbCr & Me.ConfirmacaoSimNao)
                Case Fluxograma.F2_Instrucao
                    Me.Usuario.Escreve("Informe Instr")
                Case Fluxograma.F2_Confirma
                    Me.Usuario.Escreve("Confirma Instr?" & vbCr & Me.ConfirmacaoSimNao)
                Case Fluxograma.F4_ExcluiItem
                    Me.Usuario.Escreve("Exlui Ult Item?" & vbCr & Me.ConfirmacaoSimNao)
                Case Fluxograma.F5_ExcluiInstrucao
                    Me.Usuario.Escreve("Exlui Ult Instr?" & vbCr & Me.ConfirmacaoSimNao)
                Case Fluxograma.F9_CampoPersonalizado
                    Me.Usuario.Escreve(Me.CampoPersonalizadoNome)
                Case Fluxograma.F9_ConfirmaItem
                    Me.Usuario.Escreve("Confirme Produc")
                Case Fluxograma.F9_ConfirmaDesenho
                    Me.Usuario.Escreve("Confirme Desenh")
                Case Fluxograma.F9_ConfirmaTamanho
                    Me.Usuario.Escreve("Confirme Tamanh")
                Case Fluxograma.F9_NovaLinha
                    Me.Usuario.Escreve("Nova Linha")
                Case Fluxograma.F9_NovaEtapa
                    Me.Usuario.Escreve("Nova Etapa")
                Case Fluxograma.F9_Recusa
                    Me.Usuario.Escreve("Codigo Recusa")
                Case Fluxograma.F9_ConfirmaOrdemProducao
                    Me.Usuario.Escreve(Me.MensagemConfirmacao & vbCr & Me.ConfirmacaoSimNao)
                Case Fluxograma.Rotina
                    Me.Usuario.Escreve("Nova Rotina")
                Case Fluxograma.F10_SubTamanho
                    Me.Usuario.Escreve(Me.SubTamanhosEncontradosParaTamanhoDigitadoParaQueUsuarioEscolha)
            End Select
        End Sub

        ''' <summary>
        ''' Handles one entry for the current state. Returning False means the entry was rejected or
        ''' the method already chose the next state; returning True means the entry was accepted and
        ''' the state was left unchanged. Some states feed themselves a follow-up entry through a
        ''' recursive call so that disabled prompts are skipped.
        ''' </summary>
        Public Overrides Function ExecutaComandoTeclado(ByVal comando As String) As Boolean
            Dim intComando As Integer

            intComando = Utils.CInt(comando)
            Select Case Me.Fluxo
                Case Fluxograma.Etapa
                    'Solicita etapa de produção.
                    If intComando = 0 Then
                        Return False
                    End If

                    ' The typed step must exist and be allowed for this user. Its title is
                    ' announced once it is chosen.
                    If Not Me.EtapaPorUsuarioExiste(intComando, True) Then
                        Return False
                    End If

                    Me.Etapa = Me.Usuario.Etapa(intComando)

                    If Me.Etapa("f0392titulointegracao") IsNot DBNull.Value Then
                        Me.Usuario.Alerta(Me.Etapa("f0392titulointegracao").ToString)
                    End If
                Case Fluxograma.OP
                    'Solicita ordem de produção.
                    If Not ExecutaFluxoOp(comando) Then
                        Return False
                    End If
                Case Fluxograma.ReceitaQuantidade
                    ' Checks run in order: required emptiness, equipment read request, weight
                    ' subtraction (which rewrites comando) and the min/max range. The stored
                    ' quantity is therefore the net value when subtraction applies.
                    If String.Equals(comando, String.Empty) AndAlso Utils.CBool(Me.Receita.Rows(Me.ReceitaAtual).Item("f0849integracaoobrigatoria"), False) Then
                        Return False
                    ElseIf SolicitacaoLeituraEquipamentos(comando) Then
                        Return False
                    ElseIf Me.Subtracao AndAlso Not QuantidadePesoReceitaValido(comando) Then
                        Return False
                    ElseIf Not QuantidadeItemReceitaValido(Me.Receita.Rows(Me.ReceitaAtual), Utils.CDbl(comando)) Then
                        Return False
                    End If

                    Me.Receita.Rows(Me.ReceitaAtual).Item("quantidade") = Utils.CDbl(comando)
                Case Fluxograma.ReceitaLote
                    ' Lots are remembered per recipe item id. An empty entry reuses the last lot
                    ' of that item, and a typed lot replaces the memory.
                    If String.Equals(comando, String.Empty) Then
                        If Me.Lotes.Contains(Me.Receita.Rows(Me.ReceitaAtual).Item("f0125iditem")) Then
                            comando = Me.Lotes(Me.Receita.Rows(Me.ReceitaAtual).Item("f0125iditem")).ToString
                        End If
                    Else
                        Me.Lotes(Me.Receita.Rows(Me.ReceitaAtual).Item("f0125iditem")) = comando
                    End If
                    Me.Receita.Rows(Me.ReceitaAtual).Item("lote") = comando

                    ' Without item confirmation, the confirmation state is entered and answered
                    ' "1" at once. The recursive call has already moved the flow, so this call
                    ' returns False.
                    If Not Me.UtilizaConfirmacaoItens Then
                        Me.Fluxo = Fluxograma.ReceitaConfirma
                        ExecutaComandoTeclado("1")
                        Return False
                    End If
                Case Fluxograma.ReceitaConfirma
                    If Not ValorBooleanoValido(comando) Then
                        Return False
                    End If

                    ' Declining returns to the quantity of the same recipe row, so both quantity
                    ' and lot are asked again.
                    If Not Confirmado(intComando) Then
                        Me.Fluxo = Fluxograma.ReceitaQuantidade
                        Return False
                    End If

                    ' After the last row, ReceitaAtual equals the row count. Steps that do not
                    ' allow items skip straight to the F9 path through an empty function entry,
                    ' and without item management "1" is fed to open item entry.
                    Me.ReceitaAtual += 1
                    If Me.ReceitaAtual < Me.Receita.Rows.Count Then
                        Me.Fluxo = Fluxograma.ReceitaQuantidade
                        Return False
                    End If

                    If Not Utils.CBool(Etapa("f0392permiteitens"), False) Then
                        Me.Fluxo = Fluxograma.Funcao
                        ExecutaComandoTeclado(String.Empty)
                        Return False
                    End If

                    If Not Me.UtilizaGerenciamentoItens Then
                        Me.Fluxo = Fluxograma.Funcao
                        ExecutaComandoTeclado("1")
                        Return False
                    End If
                Case Fluxograma.Funcao
                    'Solicita a funcão a ser adicionada.
                    'Itens = F1 + Enter
                    'Instruções = F2 + Enter
                    'Excluir último item = F4 + Enter
                    'Excluir última instrução = F5 + Enter
                    'Parar ordem de produção = F9 + Enter

                    If String.Equals(comando, String.Empty) Then
                        intComando = 9 'F9
                    End If
                    Select Case intComando
                        Case 1 'F1
                            Me.Fluxo = Fluxograma.F1_Item
                        Case 2 'F2
                            Me.Fluxo = Fluxograma.F2_Instrucao
                        Case 4 'F4
                            Me.Fluxo = Fluxograma.F4_ExcluiItem
                        Case 5 'F5
                            Me.Fluxo = Fluxograma.F5_ExcluiInstrucao
                        Case 9 'F9
                            ' F9 goes through the custom fields first when the step has any.
                            ' Otherwise it routes by the step's confirmation type or, without
                            ' steps, through new line/new step, refusal and final confirmation.
                            ' The same routing is repeated in several states below, so a change to
                            ' it must be made in each copy.
                            If Me.CamposPersonalizadosPorEtapa.Count > 0 Then
                                Me.CampoPersonalizadoAtual = 0
                                Me.Fluxo = Fluxograma.F9_CampoPersonalizado
                            Else
                                If Me.UtilizaEtapas Then
                                    Select Case CType(Utils.CInt(Etapa("f0392confirmaitemproducaointegracao")), Consts.TiposConfirmacoesEtapas)
                                        Case Consts.TiposConfirmacoesEtapas.NaoConfirma
                                            If Me.UtilizaNovaLinhaEtapa Then
                                                If Me.UtilizaApenasNovaEtapa Then
                                                    Me.Fluxo = Fluxograma.F9_NovaEtapa
                                                Else
                                                    Me.Fluxo = Fluxograma.F9_NovaLinha
                                                End If
                                            ElseIf Me.UtilizaRecusa Then
                                                Me.Fluxo = Fluxograma.F9_Recusa
                                            Else
                                                Me.Fluxo = Fluxograma.F9_ConfirmaOrdemProducao
                                            End If
                                        Case Consts.TiposConfirmacoesEtapas.Item
                                            Me.Fluxo = Fluxograma.F9_ConfirmaItem
                                        Case Consts.TiposConfirmacoesEtapas.TamanhoDesenho
                                            Me.Fluxo = Fluxograma.F9_ConfirmaDesenho
                                        Case Else
                                            Me.Usuario.Alerta("CONF INVALIDA")
                                    End Select

                                Else
                                    If Me.UtilizaNovaLinhaEtapa Then
                                        If Me.UtilizaApenasNovaEtapa Then
                                            Me.Fluxo = Fluxograma.F9_NovaEtapa
                                        Else
                                            Me.Fluxo = Fluxograma.F9_NovaLinha
                                        End If
                                    ElseIf Me.UtilizaRecusa Then
                                        Me.Fluxo = Fluxograma.F9_Recusa
                                    Else
                                        Me.Fluxo = Fluxograma.F9_ConfirmaOrdemProducao
                                    End If
                                End If
                            End If
                        Case Else
                            Me.Usuario.Alerta("INFORMAR" & vbCr & "1,2,4,5,9")
                    End Select

                    Return False
                Case Fluxograma.F1_Item
                    ' An empty item entry ends item input. Steps flagged f0392exigeitens refuse to
                    ' leave with no ITEM row. Without item management the function menu is skipped
                    ' by feeding "9".
                    If String.Equals(comando, String.Empty) Then
                        If Me.UtilizaEtapas AndAlso Utils.CBool(Etapa("f0392exigeitens"), False) AndAlso Me.QuantidadeItensInseridos = 0 Then
                            Me.Usuario.Alerta("FAVOR INSERIR AO" & vbCr & "MENOS UM ITEM")
                            Return False
                        End If

                        Me.Fluxo = Fluxograma.Funcao
                        If Not Me.UtilizaGerenciamentoItens Then
                            ExecutaComandoTeclado("9")
                        End If
                        Return False
                    End If

                    ' The item must exist for the establishment and OP. Whether it takes a lot is
                    ' looked up once here and used by the quantity step.
                    If Not Me.ItemPorEstabelecimentoExiste(intComando, Me.OrdemProducao) Then Return False

                    Me.Item = intComando
                    Me.ItemPermiteInformarLote = Me.ItemPermitInformarLote(Me.Item)
                Case Fluxograma.F1_Quantidade
                    ' Equipment read requests, zero and malformed decimals are refused. The
                    ' quantity must be non-zero to be recorded.
                    If SolicitacaoLeituraEquipamentos(comando) Then
                        Return False
                    ElseIf Utils.CDbl(comando) = 0 Then
                        Return False
                    ElseIf Not ValorDecimalValido(comando, False) Then
                        Return False
                    End If

                    Me.Quantidade = Utils.CDbl(comando)

                    ' For items without lots the state is pushed one position further, and the
                    ' method still ends with Return True.
                    If Not Me.ItemPermiteInformarLote Then Me.AvançaFluxoParaConfirmaçãoDoItemParaPularFluxoLote()

                Case Fluxograma.F1_Lote
                    ' Same per-item lot memory as the recipe lots, keyed by the item code typed in
                    ' F1_Item.
                    If String.Equals(comando, String.Empty) Then
                        If Me.Lotes.Contains(Me.Item) Then
                            comando = Me.Lotes(Me.Item).ToString
                        End If
                    Else
                        Me.Lotes(Me.Item) = comando
                    End If
                    Me.Lote = comando

                    If Me.UtilizaEtapas Then
                        ' FaturarAParte<step> above zero decides the billing flag without asking:
                        ' 1 means True and any other positive value means False. The flow then
                        ' jumps to item confirmation, auto-confirming when confirmation is off.
                        ' With 0, or without steps, the entry returns True and FaturarAParte keeps
                        ' its previous value.
                        Dim intFaturaraparte As Integer
                        intFaturaraparte = Utils.CInt(Utils.Config("FaturarAParte" & Me.Etapa("f0392idetapaproducao").ToString))
                        If intFaturaraparte > 0 Then
                            Me.FaturarAParte = intFaturaraparte = 1
                            Me.Fluxo = Fluxograma.F1_Confirma
                            If Not UtilizaConfirmacaoItens Then
                                ExecutaComandoTeclado("1")
                            End If
                            Return False
                        End If
                    End If
                Case Fluxograma.F1_Confirma
                    If Not ValorBooleanoValido(comando) Then
                        Return False
                    End If

                    ' After confirming, or declining, the flow returns to F1_Item so several items
                    ' can be entered in a row.
                    If Not Confirmado(intComando) Then
                        Me.Fluxo = Fluxograma.F1_Item
                        Return False
                    End If

                    Me.RegistraItem()
                    Me.Fluxo = Fluxograma.F1_Item
                    Return False
                Case Fluxograma.F2_Instrucao
                    ' An empty instruction entry returns to the function menu, and 0 is refused. A
                    ' valid code is auto-confirmed when confirmation is off.
                    If String.Equals(comando, String.Empty) Then
                        Me.Fluxo = Fluxograma.Funcao
                        Return False
                    End If
                    If intComando = 0 Then
                        Return False
                    End If

                    If Not InstrucaoProducaoExiste(intComando) Then
                        Return False
                    End If

                    Me.Instrucao = intComando

                    If Not Me.UtilizaConfirmacaoItens Then
                        Me.Fluxo = Fluxograma.F2_Confirma
                        ExecutaComandoTeclado("1")
                        Return False
                    End If
                Case Fluxograma.F2_Confirma
                    If Not ValorBooleanoValido(comando) Then
                        Return False
                    End If

                    If Not Confirmado(intComando) Then
                        Me.Fluxo = Fluxograma.F2_Instrucao
                        Return False
                    End If

                    Me.RegistraInstrucao()
                    Me.Fluxo = Fluxograma.F2_Instrucao
                    Return False
                Case Fluxograma.F4_ExcluiItem
                    If Not ValorBooleanoValido(comando) Then
                        Return False
                    End If

                    ' Declining deletion returns to the function menu. Nothing is removed unless
                    ' the answer is yes.
                    If Not Confirmado(intComando) Then
                        Me.Fluxo = Fluxograma.Funcao
                        Return False
                    End If

                    ' When no item exists, the alert from ExcluiUltimoItem is shown and the state
                    ' stays on the deletion prompt.
                    If Not Me.ExcluiUltimoItem() Then
                        Return False
                    End If

                    Me.Fluxo = Fluxograma.Funcao

                    Return False
                Case Fluxograma.F5_ExcluiInstrucao
                    If Not ValorBooleanoValido(comando) Then
                        Return False
                    End If

                    If Not Confirmado(intComando) Then
                        Me.Fluxo = Fluxograma.Funcao
                        Return False
                    End If

                    If Not Me.ExcluiUltimaInstrucao() Then
                        Return False
                    End If

                    Me.Fluxo = Fluxograma.Funcao

                    Return False
                Case Fluxograma.F9_CampoPersonalizado
                    ' The entry may be replaced by ValorCampoPersonalizadoExiste before the
                    ' autoclave checks and storage, so the stored answer is the normalised value.
                    If SolicitacaoLeituraEquipamentos(comando) Then
                        Return False
                    ElseIf Not Me.ValorCampoPersonalizadoExiste(comando) Then
                        Return False
                    Else

                        'verifica se está trabalhando com autoclave e se está cadastrando a rodada.
                        If Me.AutoclaveAtual Then
                            ' The field is identified through the Valores row at the current
                            ' index, which mirrors the view row. The machine must be answered
                            ' before the nozzle for the nozzle range to use the right machine.
                            If Utils.CInt(Me.Valores.Rows(Me.CampoPersonalizadoAtual).Item("campo")) = Me.AutoclaveCampoMaquina Then

                                ' The autoclave checks use intComando, which was taken from the
                                ' entry before any normalisation.
                                If Not ValidaMaquinaAutoclave(intComando) Then
                                    Return False
                                End If

                                Me.AutoclaveMaquina = intComando
                            End If

                            If Utils.CInt(Me.Valores.Rows(Me.CampoPersonalizadoAtual).Item("campo")) = Me.AutoclaveCampoBico Then

                                If Not ValidaBicoMaquinaAutoclave(intComando) Then
                                    Return False
                                End If

                                If Not ValidaMaquinaBicoRodadaAutoclave(intComando) Then
                                    Return False
                                End If

                                Me.AutoclaveBico = intComando
                            End If
                        End If

                        Me.Valores.Rows(Me.CampoPersonalizadoAtual).Item("valor") = comando

                        ' More fields remain, so only the index advances; the setter loads the
                        ' next field's title for the prompt.
                        If Me.CampoPersonalizadoAtual < Me.CamposPersonalizadosPorEtapa.Count - 1 Then
                            Me.CampoPersonalizadoAtual += 1
                            Return False
                        End If

                        ' After the last field, routing follows the step's confirmation type. Only
                        ' here can a pending sub-size choice send the flow to F10_SubTamanho, and
                        ' only for steps that do not confirm items.
                        If Me.UtilizaEtapas Then
                            Select Case CType(Utils.CInt(Etapa("f0392confirmaitemproducaointegracao")), Consts.TiposConfirmacoesEtapas)
                                Case Consts.TiposConfirmacoesEtapas.NaoConfirma
                                    If Me.UtilizaNovaLinhaEtapa Then
                                        If Me.UtilizaApenasNovaEtapa Then
                                            Me.Fluxo = Fluxograma.F9_NovaEtapa
                                        Else
                                            Me.Fluxo = Fluxograma.F9_NovaLinha
                                        End If
                                    ElseIf Me.UtilizaRecusa Then
                                        Me.Fluxo = Fluxograma.F9_Recusa
                                    ElseIf (Me.DeveIrParaFluxoDeCapturaDoCodigoDoSubTamanho) Then
                                        Me.Fluxo = Fluxograma.F10_SubTamanho
                                    Else
                                        Me.Fluxo = Fluxograma.F9_ConfirmaOrdemProducao
                                    End If
                                Case Consts.TiposConfirmacoesEtapas.Item
                                    Me.Fluxo = Fluxograma.F9_ConfirmaItem
                                Case Consts.TiposConfirmacoesEtapas.TamanhoDesenho
                                    Me.Fluxo = Fluxograma.F9_ConfirmaDesenho
                                Case Else
                                    Me.Usuario.Alerta("CONF INVALIDA")
                            End Select
                        Else
                            If Me.UtilizaNovaLinhaEtapa Then
                                If Me.UtilizaApenasNovaEtapa Then
                                    Me.Fluxo = Fluxograma.F9_NovaEtapa
                                Else
                                    Me.Fluxo = Fluxograma.F9_NovaLinha
                                End If
                            ElseIf Me.UtilizaRecusa Then
                                Me.Fluxo = Fluxograma.F9_Recusa
                            Else
                                Me.Fluxo = Fluxograma.F9_ConfirmaOrdemProducao
                            End If
                        End If
                    End If
                    Return False
                Case Fluxograma.F9_ConfirmaItem
                    ' The produced item must be valid for the OP at the configured stock step. A
                    ' valid item then continues to new line/step, refusal or final confirmation.
                    If intComando = 0 Then
                        Return False
                    ElseIf Not ItemProducaoOrdemProducaoValido(Me.OrdemProducao, intComando) Then
                        Return False
                    ElseIf Me.UtilizaNovaLinhaEtapa Then
                        If Me.UtilizaApenasNovaEtapa Then
                            Me.Fluxo = Fluxograma.F9_NovaEtapa
                        Else
                            Me.Fluxo = Fluxograma.F9_NovaLinha
                        End If
                    ElseIf Me.UtilizaRecusa Then
                        Me.Fluxo = Fluxograma.F9_Recusa
                    Else
                        Me.Fluxo = Fluxograma.F9_ConfirmaOrdemProducao
                    End If
                    Return False
                Case Fluxograma.F9_ConfirmaDesenho
                    ' A valid drawing returns True and leaves the state unchanged. The drawing
                    ' value itself is not stored.
                    If intComando = 0 Then
                        Return False
                    ElseIf Not DesenhoOrdemProducaoValido(Me.OrdemProducao, intComando) Then
                        Return False
                    End If
                Case Fluxograma.F9_ConfirmaTamanho
                    ' An empty size is refused, and a non-empty one must be valid for the OP's
                    ' drawing.
                    If String.Equals(comando, String.Empty) Then
                        Return False
                    ElseIf Not TamanhoDesenhoOrdemProducaoValido(Me.OrdemProducao, intComando) Then
                        Return False
                    ElseIf Me.UtilizaNovaLinhaEtapa Then
                        If Me.UtilizaApenasNovaEtapa Then
                            Me.Fluxo = Fluxograma.F9_NovaEtapa
                        Else
                            Me.Fluxo = Fluxograma.F9_NovaLinha
                        End If
                    ElseIf Me.UtilizaRecusa Then
                        Me.Fluxo = Fluxograma.F9_Recusa
                    Else
                        Me.Fluxo = Fluxograma.F9_ConfirmaOrdemProducao
                    End If

                    Return False
                Case Fluxograma.F9_NovaLinha
                    ' The line must exist and pass LinhaProducaoValida before it is kept. The
                    ' entry then returns True.
                    If intComando = 0 Then
                        Return False
                    ElseIf Not Me.LinhaExiste(intComando) Then
                        Return False
                    ElseIf Not Me.LinhaProducaoValida(intComando) Then
                        Return False
                    End If

                    Me.NovaLinha = intComando
                Case Fluxograma.F9_NovaEtapa
                    ' When only a new step is asked for, the step is checked alone; otherwise it
                    ' must belong to the line chosen in F9_NovaLinha. The user must also be
                    ' allowed to use it.
                    If intComando = 0 Then
                        Return False
                    ElseIf Me.UtilizaApenasNovaEtapa Then
                        If Not EtapaExiste(intComando) Then
                            Return False
                        ElseIf Not Me.EtapaProducaoValida(intComando) Then
                            Return False
                        End If
                    Else
                        If Not EtapaExiste(Me.NovaLinha, intComando) Then
                            Return False
                        ElseIf Not Me.EtapaProducaoValida(Me.NovaLinha, intComando) Then
                            Return False
                        End If
                    End If

                    If Not EtapaPorUsuarioExiste(intComando, True) Then Return False

                    Me.NovaEtapa = intComando

                    ' Without refusal the flow jumps to final confirmation. With refusal the entry
                    ' returns True.
                    If Not Me.UtilizaRecusa Then
                        Me.Fluxo = Fluxograma.F9_ConfirmaOrdemProducao
                        Return False
                    End If
                Case Fluxograma.F9_Recusa
                    ' A non-zero refusal code accepted by the server is kept for the recusa
                    ' attribute on save.
                    If intComando = 0 Then
                        Return False
                    ElseIf Not Me.CodigoRecusaExiste(intComando) Then
                        Return False
                    End If

                    Me.Recusa = intComando
                Case Fluxograma.F9_ConfirmaOrdemProducao
                    Return ExecutaFluxoF9_ConfirmaOrdemProducao(comando, intComando)
                Case Fluxograma.Rotina
                    Dim params(-1) As String

                    ' intComando is read from comando after ConverteParametrosEntrada runs, and
                    ' params supplies the optional parameter passed to CarregaRotina.
                    Me.Usuario.ConverteParametrosEntrada(comando, params)
                    intComando = Utils.CInt(comando)

                    If intComando = 0 Then
                        Return False
                    End If

                    ' Loading 708 again is refused unless exactly one non-zero parameter is given,
                    ' so "708" alone only alerts that it is already loaded.
                    If intComando = 708 AndAlso (params.Length <> 1 OrElse Utils.CInt(params(0)) = 0) Then
                        Me.Usuario.Alerta("ROTINA JA ESTA" & vbCr & "CARREGADA")
                        Return False
                    End If

                    ' The current OP and start time are handed to the new routine. On success this
                    ' routine's flow goes back to where F2 was pressed.
                    If Not Me.Usuario.CarregaRotina(intComando, If(params.Length = 0, 0, Utils.CInt(params(0))), Me.OrdemProducao, Me.HoraInicio) Then Return False

                    Me.Fluxo = Me.FluxoAnterior

                    Return False
                Case Fluxograma.F10_SubTamanho
                    ' The choice must be non-zero and its digits must appear in the menu text. For
                    ' example, with "1:A 2:B " the entry 2 is found. The index is kept, the menu
                    ' is cleared and the flow goes to final confirmation.
                    If intComando = 0 OrElse Me.SubTamanhosEncontradosParaTamanhoDigitadoParaQueUsuarioEscolha.IndexOf(intComando.ToString) < 0 Then
                        Me.Usuario.Alerta("VALOR INVALIDO")
                        Return False
                    End If
                    Me.IndiceSubTamanhoDoItemDigitadoPeloUsuarioParaTrocaAutomaticaDeItens = intComando
                    Me.SubTamanhosEncontradosParaTamanhoDigitadoParaQueUsuarioEscolha = String.Empty
                    DeveIrParaFluxoDeCapturaDoCodigoDoSubTamanho = False
                    Me.Fluxo = Fluxograma.F9_ConfirmaOrdemProducao
                    Return False
            End Select

            Return True
        End Function

        ''' <summary>
        ''' Moves Fluxo one position forward in Fluxograma, so the state following F1_Quantidade in
        ''' that order becomes current before the quantity step returns.
        ''' </summary>
        Private Sub AvançaFluxoParaConfirmaçãoDoItemParaPularFluxoLote()
            Me.MudaFluxo(1)
        End Sub

        ''' <summary>
        ''' Handles the final yes/no. No discards the whole OP and returns to the OP prompt, or ends
        ''' the session for a simple execution. Yes rechecks the step rules, stamps the end time and
        ''' saves.
        ''' </summary>
        Private Function ExecutaFluxoF9_ConfirmaOrdemProducao(ByVal comando As String, ByVal comandoNumerico As Integer) As Boolean
            If Not ValorBooleanoValido(comando) Then
                Return False
            ElseIf Not Confirmado(comandoNumerico) Then

                If ExecucaoSimples Then
                    Me.Fluxo = Fluxograma.Fim
                Else

                    Me.Fluxo = Fluxograma.OP
                End If

                LimpaMemoriaOrdemProducao()
                Return False
            End If

            If UtilizaEtapas Then

                ' The at-least-one-item rule is checked again here because the item steps can be
                ' skipped entirely.
                If Utils.CBool(Etapa("f0392exigeitens"), False) AndAlso Me.QuantidadeItensInseridos = 0 Then
                    Me.Usuario.Alerta("FAVOR INSERIR AO" & vbCr & "MENOS UM ITEM")
                    Return False
                End If

                'ETAPA AVULSA
                If Not Utils.CBool(Etapa("f0392etapaavulsa"), False) AndAlso Not Me.ValidaEtapaProducaoOrdemProducao Then
                    Me.Usuario.Alerta("ETAPA ATUAL OP" & vbCr & "FOI MODIFICADA")
                    Me.Fluxo = Fluxograma.OP
                    LimpaMemoriaOrdemProducao()
                    Return False
                End If
            End If

            Me.HoraFim = Now
            If Not Me.SalvaOrdemProducao Then
                Return False
            End If

            Me.Fluxo = Fluxograma.OP
            ' The flow first returns to the OP prompt. OrdemProducaoSalvo may then end the session
            ' when the step is flagged for automatic logoff.
            Me.OrdemProducaoSalvo(Me.Etapa IsNot Nothing AndAlso Utils.CBool(Me.Etapa("f0392utilizalogoffautomatico"), False))

            Return False
        End Function

        ''' <summary>
        ''' Validates a typed OP number and prepares the session for it: the step (resolved from the
        ''' OP when steps are flexible), minimum step, autoclave run, recipe, custom field filter,
        ''' subtraction and swap flags. It returns True to go on to recipe entry, and returns False
        ''' after routing directly to the function menu when there is no recipe.
        ''' </summary>
        Private Function ExecutaFluxoOp(ByVal comando As String) As Boolean
            Dim params(-1) As String

            Me.Usuario.ConverteParametrosEntrada(comando, params)
            Dim intComando As Integer
            intComando = Utils.CInt(comando)

            If intComando = 0 Then
                Return False
            Else

                Dim rowEtapa As DataRow
                Dim intEtapa As Integer


                intEtapa = 0

                If Usuario.EtapaFlexivel Then

                    ' With flexible steps, the step is taken from the OP itself after its status
                    ' passes, and the user must be allowed to use it.
                    If Not Me.Usuario.ConsultaStatusOrdemProducao(intComando) Then
                        Return False
                    End If

                    Dim intEtapaAvulsa As Integer = 0

                    intEtapa = Utils.CInt(Me.Usuario.ExecutaFuncao(Funcoes.ConsultaEtapaOrdemProducao,
                                                            intComando.ToString))

                    If Not EtapaPorUsuarioExiste(intEtapa, True) Then
                        Return False
                    Else

                        ' For routine 708 with fixed steps, the OP's step must be one of the
                        ' user's fixed steps. The exception is an ad hoc step found for the OP,
                        ' which is looked up only when EtapasAvulsas<canal> is enabled.
                        If Me.NumeroRotina = 708 AndAlso Usuario.EtapaFixa.Count > 0 Then
                            If Utilitarios.Config.CampoLógico("EtapasAvulsas" & Usuario.Canal) Then
                                ' The payload is "OP;step,step" with the fixed steps joined by
                                ' commas. A reply of -1 or -2 refuses the OP, 0 means no ad hoc
                                ' step, and a positive reply is the ad hoc step to use.
                                intEtapaAvulsa = Utils.CInt(Usuario.ExecutaFuncao(Funcoes.ConsultaEtapaAvulsaDaOrdemProducao, intComando & ";" & String.Join(",", Usuario.EtapaFixa.ToArray)))
                                If intEtapaAvulsa = -1 Then
                                    Usuario.Alerta("CONSULTA" & vbCr & "INVALIDA")
                                    Return False
                                ElseIf intEtapaAvulsa = -2 Then
                                    Usuario.Alerta("ETAPA JA" & vbCr & "UTILIZADA")
                                    Return False
                                End If

                            End If

                            If intEtapaAvulsa = 0 AndAlso Usuario.EtapaFixa.IndexOf(intEtapa) = -1 Then
                                rowEtapa = Me.Usuario.Etapa(intEtapa)

                                If rowEtapa Is Nothing OrElse rowEtapa("f0392titulointegracao") Is DBNull.Value Then
                                    Me.Usuario.Alerta("ETAPA INCORRETA")
                                Else
                                    Me.Usuario.Alerta("ETAPA INCORRETA" & vbCr & rowEtapa("f0392titulointegracao").ToString)
                                End If

                                Return False

                            End If
                        End If

                    End If

                    ' An ad hoc step, when found, becomes the session step instead of the OP's
                    ' current step.
                    If intEtapaAvulsa > 0 Then

                        Me.Etapa = Me.Usuario.Etapa(intEtapaAvulsa)

                    Else

                        Me.Etapa = Me.Usuario.Etapa(intEtapa)

                    End If
                End If


                ' Runs after the step is chosen, because the server check uses Me.Etapa when steps
                ' are in use.
                If Not Me.OrdemProducaoExiste(intComando, params) Then
                    Return False
                End If


                If Me.Etapa IsNot Nothing Then

                    'Se tem etapa mínima definida, checa
                    Dim intEtapaMinima As Integer = Utils.CInt(Utils.Config("EtapaMinima" & Me.Etapa("f0392idetapaproducao").ToString))

                    If intEtapaMinima > 0 Then

                        'Em caso de solicitação de etapa ou rotina simples, a etapa ainda não foi consultada.
                        If intEtapa = 0 Then
                            intEtapa = Utils.CInt(Me.Usuario.ExecutaFuncao(Funcoes.ConsultaEtapaOrdemProducao, intComando.ToString))
                        End If

                        If intEtapa < intEtapaMinima Then

                            rowEtapa = Me.Usuario.Etapa(intEtapaMinima)

                            If rowEtapa Is Nothing OrElse rowEtapa("f0392titulointegracao") Is DBNull.Value Then
                                Me.Usuario.Alerta("ETAPA MINIMA" & vbCr & intEtapaMinima.ToString)
                            Else
                                Me.Usuario.Alerta("ETAPA MINIMA" & vbCr & rowEtapa("f0392titulointegracao").ToString)
                            End If

                            Return False

                        End If
                    End If

                    ' Autoclave checks are enabled per OP, only for routine 708 and only at listed
                    ' steps.
                    Me.AutoclaveAtual = Me.NumeroRotina = 708 AndAlso Me.Autoclave AndAlso Me.AutoclaveEtapas.IndexOf(Utils.CInt(Me.Etapa("f0392idetapaproducao"))) > -1

                End If

                ' Any open autoclave run blocks new OPs while autoclave is enabled, whatever the
                ' step.
                If Me.Autoclave AndAlso Not ValidaRodadaAutoclaveAndamento(intComando) Then
                    Return False
                End If

                ' The OP is only taken over after all checks pass, so a refused number leaves the
                ' previous session values in place.
                Me.OrdemProducao = intComando
                Me.HoraInicio = Now

                ' The payload is "OP;step". The OP is sent as 0 when items are not used and the
                ' step as 0 when there is none. The two added columns receive the quantities and
                ' lots typed in the recipe states.
                Me.Receita = Utils.ConverteStringDataTable("t0849", Me.Usuario.ExecutaFuncao(Funcoes.ConsultaEstruturaReceitas, If(UtilizaItens, intComando.ToString, "0") & ";" & If(Me.Etapa IsNot Nothing, Me.Etapa("f0392idetapaproducao").ToString, "0")))
                Me.Receita.Columns.Add("quantidade", GetType(Double))
                Me.Receita.Columns.Add("lote", GetType(String))

                Me.ReceitaAtual = 0

                Me.Subtracao = False

                If Me.Etapa IsNot Nothing Then
                    ' Fields defined for step 0 apply to every step. The filter also brings in the
                    ' fields of the chosen step, and it changes which rows CampoPersonalizadoAtual
                    ' and Valores refer to.
                    Me.CamposPersonalizadosPorEtapa.RowFilter = "f0392idetapaproducao = 0 OR f0392idetapaproducao = " & Me.Etapa("f0392idetapaproducao").ToString

                    Me.SubtracaoEtapa = Utils.CInt(Utils.Config("Subtracao-" & Me.Etapa("f0392idetapaproducao").ToString))
                    Me.Subtracao = Me.SubtracaoEtapa > 0
                End If

                ' Swap is possible for this OP only when it is enabled and the step is one of the
                ' configured swap steps.
                Me.PermiteRealizarTrocaDoItemAtual = Me.PermiteRealizarTrocaAutomaticaDeItens AndAlso Me.Etapa IsNot Nothing AndAlso Me.EtapasQuePermitemTrocaAutomaticaDeItens.Contains(Utils.CInt(Me.Etapa("f0392idetapaproducao")))


                Me.Itens.Rows.Clear()
                Me.Valores.Rows.Clear()

                'Ordem de produção sempre inicia com todos os valores dos campos personalizados como 0.
                For i As Integer = 0 To Me.CamposPersonalizadosPorEtapa.Count - 1
                    With Me.CamposPersonalizadosPorEtapa.Item(i).Row
                        Dim rowValor As DataRow
                        rowValor = Me.Valores.NewRow
                        rowValor("campo") = .Item("f0689idcampo")
                        rowValor("tipo") = .Item("f0689tipo")
                        rowValor("valor") = 0

                        Me.Valores.Rows.Add(rowValor)
                    End With
                Next

                ' Without recipe rows the recipe states are skipped. Steps without items finish at
                ' once through an empty function entry, and item entry opens directly when item
                ' management is off.
                If Me.Receita.Rows.Count = 0 Then
                    Me.Fluxo = Fluxograma.Funcao
                    If Not Me.UtilizaItens OrElse (UtilizaEtapas AndAlso Not Utils.CBool(Me.Etapa("f0392permiteitens"), False)) Then
                        ExecutaComandoTeclado(String.Empty)
                    ElseIf Not Me.UtilizaGerenciamentoItens Then
                        ExecutaComandoTeclado("1")
                    End If
                    Return False
                End If

                Return True

            End If

        End Function

        Public Overrides Sub ComandoTecladoExecutado(ByVal comando As String)

        End Sub

        ''' <summary>
        ''' Handles function keys. F2 switches routine (only in 708), F3 steps back one logical
        ''' screen, and FZ toggles whether the OP is really sent. Returning True is left to F3
        ''' states that have no back step of their own.
        ''' </summary>
        Public Overrides Function ExecutaFuncaoTeclado(ByVal funcao As Consts.FuncoesTeclados) As Boolean
            Select Case funcao
                Case Consts.FuncoesTeclados.F2
                    'Alterna o fluxo para solicitar a rotina.
                    If Me.NumeroRotina = 708 Then
                        ' A fixed function routine is loaded directly, with the current OP and
                        ' start time. Otherwise the current state is saved and the routine prompt
                        ' opens, and pressing F2 again there only alerts.
                        If Me.FuncaoFixa > 0 Then
                            Me.Usuario.CarregaRotina(FuncaoFixa, 0, Me.OrdemProducao, Me.HoraInicio)
                        Else
                            If Me.Fluxo = Fluxograma.Rotina Then
                                Me.Usuario.Alerta("INFORMAR ROTINA")
                            Else
                                Me.FluxoAnterior = Me.Fluxo
                                Me.Fluxo = Fluxograma.Rotina
                            End If
                        End If
                    End If
                    Return False
                Case Consts.FuncoesTeclados.F3
                    'Vai para solicitação de OP
                    Select Case Me.Fluxo
                        Case Fluxograma.OP
                            ' At the OP prompt, F3 returns to the start only when the step was not
                            ' typed by the user. Otherwise it falls through to Return True.
                            If Not Me.UtilizaEtapas OrElse Me.Usuario.EtapaFlexivel OrElse Me.Usuario.EtapaFixa.Count > 0 Then
                                Me.Fluxo = Fluxograma.Inicio
                                Return False
                            End If
                        Case Fluxograma.ReceitaQuantidade
                            ' Steps back one recipe row. On the first row it falls through to
                            ' Return True.
                            If ReceitaAtual > 0 Then
                                Me.ReceitaAtual -= 1
                                Return False
                            End If
                        Case Fluxograma.Funcao
                            ' Coming back from the function menu, ReceitaAtual equals the row
                            ' count, so one decrement selects the last recipe row. Example: 3 rows
                            ' gives ReceitaAtual 3 → 2. With no recipe, the OP is dropped.
                            If Me.Receita.Rows.Count > 0 Then
                                Me.ReceitaAtual -= 1
                                Me.Fluxo = Fluxograma.ReceitaQuantidade
                            Else
                                Me.Fluxo = Fluxograma.OP
                                LimpaMemoriaOrdemProducao()
                            End If
                            Return False
                        ' Item, instruction and deletion screens return to the function menu. When
                        ' item management is off that menu is never shown, so the flow goes back
                        ' past it to the recipe or to the OP prompt.
                        Case Fluxograma.F1_Item, Fluxograma.F2_Instrucao, Fluxograma.F4_ExcluiItem, Fluxograma.F5_ExcluiInstrucao
                            Me.Fluxo = Fluxograma.Funcao
                            If Not Me.UtilizaGerenciamentoItens Then
                                If Me.Receita.Rows.Count > 0 Then
                                    Me.ReceitaAtual -= 1
                                    Me.Fluxo = Fluxograma.ReceitaQuantidade
                                Else
                                    Me.Fluxo = Fluxograma.OP
                                    LimpaMemoriaOrdemProducao()
                                End If
                            End If
                            Return False
                        Case Fluxograma.F9_ConfirmaItem, Fluxograma.F9_ConfirmaDesenho
                            If Me.UtilizaEtapas AndAlso Utils.CBool(Me.Etapa("f0392permiteitens"), False) Then
                                If Me.UtilizaGerenciamentoItens Then
                                    Me.Fluxo = Fluxograma.Funcao
                                Else
                                    Me.Fluxo = Fluxograma.F1_Item
                                End If
                            ElseIf Me.Receita.Rows.Count > 0 Then
                                Me.ReceitaAtual -= 1
                                Me.Fluxo = Fluxograma.ReceitaQuantidade
                            Else
                                Me.Fluxo = Fluxograma.OP
                                LimpaMemoriaOrdemProducao()
                            End If
                            Return False
                        ' Walks the F9 sequence backwards: confirmation → refusal → new step → new
                        ' line → item or size confirmation → custom fields (one field at a time) →
                        ' function menu or item entry → recipe → OP prompt.
                        Case Fluxograma.F9_CampoPersonalizado, Fluxograma.F9_NovaLinha, Fluxograma.F9_NovaEtapa, Fluxograma.F9_Recusa, Fluxograma.F9_ConfirmaOrdemProducao
                            If Me.UtilizaRecusa AndAlso Me.Fluxo = Fluxograma.F9_ConfirmaOrdemProducao Then
                                Me.Fluxo = Fluxograma.F9_Recusa
                            ElseIf Me.UtilizaNovaLinhaEtapa AndAlso Me.Fluxo = Fluxograma.F9_ConfirmaOrdemProducao Then
                                Me.Fluxo = Fluxograma.F9_NovaEtapa
                            ElseIf Me.UtilizaNovaLinhaEtapa AndAlso Me.Fluxo = Fluxograma.F9_NovaEtapa AndAlso Not Me.UtilizaApenasNovaEtapa Then
                                Me.Fluxo = Fluxograma.F9_NovaLinha
                            ElseIf Me.Fluxo = Fluxograma.F9_ConfirmaOrdemProducao AndAlso Me.UtilizaEtapas AndAlso Utils.CInt(Etapa("f0392confirmaitemproducaointegracao")) <> Consts.TiposConfirmacoesEtapas.NaoConfirma Then
                                If Utils.CInt(Etapa("f0392confirmaitemproducaointegracao")) = Consts.TiposConfirmacoesEtapas.Item Then
                                    Me.Fluxo = Fluxograma.F9_ConfirmaItem
                                Else
                                    Me.Fluxo = Fluxograma.F9_ConfirmaTamanho
                                End If
                            ElseIf Me.Fluxo = Fluxograma.F9_ConfirmaOrdemProducao AndAlso Me.CamposPersonalizadosPorEtapa.Count > 0 Then
                                Me.Fluxo = Fluxograma.F9_CampoPersonalizado
                            ElseIf Me.Fluxo = Fluxograma.F9_CampoPersonalizado AndAlso Me.CampoPersonalizadoAtual > 0 Then
                                Me.CampoPersonalizadoAtual -= 1
                            ElseIf UtilizaEtapas AndAlso Utils.CBool(Etapa("f0392permiteitens"), False) Then
                                If Me.UtilizaGerenciamentoItens Then
                                    Me.Fluxo = Fluxograma.Funcao
                                Else
                                    Me.Fluxo = Fluxograma.F1_Item
                                End If
                            ElseIf Me.Receita.Rows.Count > 0 Then
                                Me.ReceitaAtual -= 1
                                Me.Fluxo = Fluxograma.ReceitaQuantidade
                            Else
                                Me.Fluxo = Fluxograma.OP
                                LimpaMemoriaOrdemProducao()
                            End If
                            Return False
                        Case Fluxograma.Rotina
                            Me.Fluxo = Me.FluxoAnterior
                            Return False
                    End Select
                    Return True
                Case Consts.FuncoesTeclados.FZ
                    'Alterna a geração da ordem de produção.
                    Me.Salvar = Not Me.Salvar
                    Return False
            End Select
            Return False
        End Function

        ''' <summary>
        ''' After an F3 press, if the flow now stands at the OP prompt, the OP data is cleared. This
        ''' covers cases where the back navigation handled above did not clear it itself.
        ''' </summary>
        Public Overrides Sub FuncaoTecladoExecutado(ByVal funcao As Consts.FuncoesTeclados)
            Select Case funcao
                Case Consts.FuncoesTeclados.F3
                    Select Case Me.Fluxo
                        Case Fluxograma.OP
                            Me.LimpaMemoriaOrdemProducao()
                    End Select
            End Select
        End Sub

        ''' <summary>
        ''' Answers help topics: 101 step, 102 recipe size, 103 recipe position, 104 items, 105
        ''' instructions, 106 field count, 107 field position, and 108 equipment read. It returns
        ''' True when a topic was handled, and False for unknown topics and for 101 without steps.
        ''' </summary>
        Public Overrides Function ExecutaComandoAjuda(ByVal topico As Integer, ByVal params() As String) As Boolean
            Dim intItem As Integer
            Select Case topico
                Case 101
                    If Not Me.UtilizaEtapas Then
                        Return False
                    End If

                    ' Any state after Etapa in Fluxograma's order is treated as having a chosen
                    ' step, so the step code and title are shown.
                    If Me.Fluxo > Fluxograma.Etapa Then
                        If Me.Etapa("f0392titulointegracao") Is DBNull.Value Then
                            Me.Usuario.Alerta("ETAPA " & vbCr & Me.Etapa("f0392idetapaproducao").ToString)
                        Else
                            Me.Usuario.Alerta("ETAPA " & Me.Etapa("f0392idetapaproducao").ToString & vbCr & Me.Etapa("f0392titulointegracao").ToString)
                        End If
                    Else
                        Me.Usuario.Alerta("ETAPA NAO INF")
                    End If
                Case 102
                    If Me.Receita Is Nothing Then
                        Me.Usuario.Alerta("SEM RECEITA" & vbCr & "DEFINIDA")
                    Else
                        Me.Usuario.Alerta("ITENS DE RECEITA" & vbCr & Me.Receita.Rows.Count.ToString)
                    End If
                Case 103
                    ' The position is clamped to the row count, because ReceitaAtual equals the
                    ' count after the last row. Example: 3 rows with ReceitaAtual 3 shows "3 DE
                    ' 3".
                    intItem = Me.ReceitaAtual + 1
                    If Me.Receita IsNot Nothing AndAlso intItem > Me.Receita.Rows.Count Then
                        intItem -= 1
                    End If
                    If Me.Receita Is Nothing OrElse Me.Receita.Rows.Count = 0 Then
                        Me.Usuario.Alerta("SEM RECEITA" & vbCr & "DEFINIDA")
                    Else
                        Me.Usuario.Alerta("ITEM DE RECEITA" & vbCr & intItem.ToString & " DE " & Me.Receita.Rows.Count.ToString)
                    End If
                Case 104
                    Me.Usuario.Alerta("ITENS INSERIDOS" & vbCr & Me.QuantidadeItensInseridos.ToString)
                Case 105
                    Me.Usuario.Alerta("INSTR INSERIDAS" & vbCr & Me.QuantidadeInstrucoesInseridas.ToString)
                Case 106
                    Me.Usuario.Alerta("CAMPOS ADIC" & vbCr & Me.CamposPersonalizadosPorEtapa.Count.ToString)
                Case 107
                    ' The same clamping keeps the shown field position within the view count.
                    intItem = Me.CampoPersonalizadoAtual + 1
                    If intItem > Me.CamposPersonalizadosPorEtapa.Count Then
                        intItem -= 1
                    End If
                    If Me.CamposPersonalizadosPorEtapa.Count = 0 Then
                        Me.Usuario.Alerta("SEM CAMPO" & vbCr & "DEFINIDO")
                    Else
                        Me.Usuario.Alerta("CAMPO ADICIONAL" & vbCr & intItem.ToString & " DE " & Me.CamposPersonalizadosPorEtapa.Count.ToString)
                    End If
                Case 108
                    SolicitacaoLeituraEquipamentos(".")
                Case Else
                    Return False
            End Select
            Return True
        End Function

#End Region

    End Class
End Namespace
