' Provides the shared base for an interactive routine: subclasses supply the flow position
' (Inicio, Atual, Fim), screen refresh, step changes and keyboard handling, while the base
' supplies validations and an XML builder. Each validation sends a request through
' Usuario.ExecutaFuncao, treats only a numeric result of 1 as success, and otherwise calls
' Usuario.Alerta with a message and returns False. The XML helpers share one document and one
' cursor node, so they must be called in order: Declaracao, then NivelPai, then any mix of Nivel,
' Atributo and Elemento. Dispose runs the Finaliza hook at most once.
Imports System.Xml
Imports System.Globalization
Imports Bradabex.Servicos.GerenciadorIndustrial.Common

''' <summary>
''' Subclasses must implement initialization, the Inicio/Atual/Fim positions, MudaFluxo, Sair,
''' AtualizaTela, the two message properties and both keyboard handlers; help and the "executed"
''' notifications are optional overrides.
''' </summary>
Public MustInherit Class RotinaBase
    Implements IDisposable

#Region "Propriedades"

    Public Property Usuario() As Usuario


    Private _NumeroRotina As Integer

    Public Property NumeroRotina() As Integer
        Get
            Return _NumeroRotina
        End Get
        Set(ByVal Value As Integer)
            _NumeroRotina = Value
        End Set
    End Property

    Private _NomeRotina As String

    Public Property NomeRotina() As String
        Get
            Return _NomeRotina
        End Get
        Set(ByVal Value As String)
            _NomeRotina = Value
        End Set
    End Property

    Private _FuncaoFixa As Integer

    Public Property FuncaoFixa() As Integer
        Get
            Return _FuncaoFixa
        End Get
        Set(ByVal Value As Integer)
            _FuncaoFixa = Value
        End Set
    End Property

    Private _OrdemProducao As Integer

    Public Property OrdemProducao() As Integer
        Get
            Return _OrdemProducao
        End Get
        Set(ByVal Value As Integer)
            _OrdemProducao = Value
        End Set
    End Property

    Private _ExecucaoSimples As Boolean

    Public Property ExecucaoSimples() As Boolean
        Get
            Return _ExecucaoSimples
        End Get
        Set(ByVal Value As Boolean)
            _ExecucaoSimples = Value
        End Set
    End Property

    Private _HoraInicio As DateTime

    Public Property HoraInicio() As DateTime
        Get
            Return _HoraInicio
        End Get
        Set(ByVal Value As DateTime)
            _HoraInicio = Value
        End Set
    End Property

    Private _HoraFim As DateTime

    Public Property HoraFim() As DateTime
        Get
            Return _HoraFim
        End Get
        Set(ByVal Value As DateTime)
            _HoraFim = Value
        End Set
    End Property


#End Region

#Region "Declaração da Rotina"

    Public MustOverride Function Inicializa() As Boolean

    ''' <summary>
    ''' This prompt uses the same 1/2 convention that ValorBooleanoValido checks, Confirmado reads,
    ''' and the Boolean Elemento overload writes.
    ''' </summary>
    Public ReadOnly Property ConfirmacaoSimNao() As String
        Get
            Return "1=Sim 2=Nao: "
        End Get
    End Property

    ''' <summary>
    ''' Dispose calls this empty hook only on its first call, so an override runs its cleanup at
    ''' most once.
    ''' </summary>
    Protected Overridable Sub Finaliza()
    End Sub


#End Region

#Region "Controle"

    Public MustOverride ReadOnly Property Inicio() As Integer

    Public MustOverride ReadOnly Property Atual() As Integer

    Public MustOverride ReadOnly Property Fim() As Integer

    Public MustOverride Sub AtualizaTela()

    Public MustOverride Sub MudaFluxo(ByVal incremento As Integer)

    Public MustOverride Function Sair() As Boolean

#End Region

#Region "Auxiliares"

    Public MustOverride ReadOnly Property MensagemSolicitaOrdemProducao() As String

    Public MustOverride ReadOnly Property MensagemConfirmacao() As String

#End Region


#Region "Tratamento dos comandos"


    Public Overridable Sub ComandoTecladoExecutado(ByVal comando As String)

    End Sub

    Public MustOverride Function ExecutaComandoTeclado(ByVal comando As String) As Boolean


    Public Overridable Function ExecutaComandoAjuda(ByVal topico As Integer, ByVal params() As String) As Boolean
        Return False
    End Function

    Public Overridable Sub FuncaoTecladoExecutado(ByVal funcao As Consts.FuncoesTeclados)

    End Sub

    Public MustOverride Function ExecutaFuncaoTeclado(ByVal funcao As Consts.FuncoesTeclados) As Boolean

#End Region

#Region "Validações"

    Protected Function LinhaExiste(ByVal linhaProducao As Integer) As Boolean
        If CInt(Usuario.ExecutaFuncao(Funcoes.ValidaLinhaProducao, linhaProducao.ToString)) <> 1 Then
            Usuario.Alerta("LINHA NAO EXISTE")
            Return False
        Else
            Return True
        End If
    End Function

    Protected Function EtapaExiste(ByVal etapaProducao As Integer) As Boolean
        Dim codigoLinhaProducao As Integer = CInt(Usuario.ExecutaFuncao(Funcoes.ConsultaLinhaOrdemProducao, OrdemProducao.ToString))

        If CInt(Usuario.ExecutaFuncao(Funcoes.ValidaEtapaPorLinhaProducao, codigoLinhaProducao.ToString & ";" & etapaProducao.ToString)) <> 1 Then
            Usuario.Alerta("ETAPA NAO EXISTE")
            Return False
        Else
            Return True
        End If

    End Function


    Protected Function EtapaPorUsuarioExiste(ByVal etapa As Integer, Optional ByVal exibeMensagem As Boolean = True) As Boolean

        ' The result codes map to separate alerts: 0 means the stage does not exist, -1 means
        ' access denied, and any other value except 1 means invalid. Passing exibeMensagem False
        ' suppresses the alert but keeps the False result.
        Dim ret As Integer = CInt(Usuario.ExecutaFuncao(Funcoes.ValidaEtapaPorUsuario, etapa.ToString))
        If ret = 0 Then
            If exibeMensagem Then
                Usuario.Alerta("ETAPA NAO EXISTE")
            End If

            Return False
        ElseIf ret = -1 Then
            If exibeMensagem Then
                Usuario.Alerta("ACESSO NEGADO")
            End If

            Return False
        ElseIf ret <> 1 Then
            If exibeMensagem Then
                Usuario.Alerta("ETAPA INVALIDA")
            End If

            Return False
        Else
            Return True
        End If
    End Function


    ''' <summary>
    ''' Unlike the single-argument overload, this one takes the line directly and does not look it
    ''' up from OrdemProducao.
    ''' </summary>
    Protected Function EtapaExiste(ByVal linhaProducao As Integer, ByVal etapaProducao As Integer) As Boolean
        If CInt(Usuario.ExecutaFuncao(Funcoes.ValidaEtapaPorLinhaProducao, linhaProducao.ToString & ";" & etapaProducao.ToString)) <> 1 Then
            Usuario.Alerta("ETAPA NAO EXISTE")
            Return False
        Else
            Return True
        End If

    End Function

    Protected Function ValorDecimalValido(ByRef conteudo As String, Optional ByVal opcional As Boolean = False) As Boolean
        ' Both comma and period are changed to the current culture's decimal separator, so "1,5"
        ' and "1.5" both become the same text before parsing. The normalized text is passed back
        ' through the ByRef argument.
        conteudo = conteudo.Replace(",", NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
        conteudo = conteudo.Replace(".", NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)

        ' OrElse keeps CDbl from running on empty text. Zero, negative values and text that isn't a
        ' number are rejected.
        ' Empty text passes only when opcional is True.
        If String.Equals(conteudo, String.Empty) OrElse Not (Utils.CDbl(conteudo) > 0) Then
            If opcional AndAlso String.Equals(conteudo, String.Empty) Then
                Return True
            Else
                Return False
            End If
        Else
            Return True
        End If

    End Function

    Protected Function ValorBooleanoValido(ByVal conteudo As String) As Boolean
        ' Only 1 or 2 is accepted; any other input raises the "SIM=1, NAO=2" alert.
        Select Case Utils.CInt(conteudo)
            Case 1, 2
                Return True
            Case Else
                Usuario.Alerta("SIM=1, NAO=2")
                Return False
        End Select
    End Function

    Protected Function Confirmado(ByVal conteudo As Integer) As Boolean
        ' Only 1 counts as confirmed; 2 and every other value mean no.
        Return conteudo = 1
    End Function

    Protected Function ItemPorEstabelecimentoExiste(ByVal item As Integer, ByVal idOrdemDeProducao As Integer) As Boolean
        ' Item 0 is rejected without a request and without an alert.
        If item = 0 Then
            Return False
        Else


            ' The request text is "item;order", for example item 42 on order 9 sends "42;9".
            If CInt(Usuario.ExecutaFuncao(Funcoes.ValidaItemPorEstabelecimento, item.ToString & ";" & idOrdemDeProducao)) <> 1 Then
                Usuario.Alerta("ITEM NAO EXISTE")
                Return False
            Else
                Return True
            End If
        End If

    End Function

    Protected Function ItemPermitInformarLote(ByVal códigoDoItem As Integer) As Boolean

        ' Item code 0 returns False without a request.
        If códigoDoItem = 0 Then
            Return False
        Else
            Return CInt(Usuario.ExecutaFuncao(Funcoes.ItemPermiteInformarLoteNoProcessoDeConfirmacaoDeEtapas, códigoDoItem.ToString)) = 1
        End If

    End Function

#End Region

#Region "Caching"

#Region "Criacao do XML"

    ''' <summary>
    ''' _ult is the cursor: attributes and child elements are added to it, and the Nivel overloads
    ''' move it down and up.
    ''' </summary>
    Private _Doc As XmlDocument
    Private _ult As XmlNode

    Protected Property Doc() As XmlDocument
        Get
            Return _Doc
        End Get
        Set(ByVal Value As XmlDocument)
            _Doc = Value
        End Set
    End Property

    Protected Sub Declaracao()
        ' A new document replaces any previous one and the cursor is cleared, so NivelPai must
        ' come next before anything else is added.
        Doc = New XmlDocument
        Doc.PreserveWhitespace = False
        Doc.InsertBefore(Doc.CreateXmlDeclaration("1.0", "UTF-8", Nothing), Doc.DocumentElement)
        _ult = Nothing
    End Sub

    Protected Sub NivelPai(ByVal nome As String)
        ' The new element becomes both the document root and the cursor.
        _ult = Doc.CreateElement(nome)
        Doc.AppendChild(_ult)
    End Sub

    Protected Sub Nivel(ByVal nome As String)
        Dim no As XmlNode

        ' Creates a child under the current cursor and moves the cursor into it; each call should
        ' be paired with a later Nivel() to climb back.
        no = _ult
        _ult = Doc.CreateElement(nome)
        no.AppendChild(_ult)
    End Sub


    Protected Sub Nivel()
        ' Moves the cursor back to the parent, ending the level opened by Nivel(nome).
        _ult = _ult.ParentNode
    End Sub


    Protected Sub Atributo(ByVal nome As String, Optional ByVal valor As String = "")
        Dim att As XmlAttribute

        att = Doc.CreateAttribute(nome)
        att.Value = valor
        _ult.Attributes.Append(att)
    End Sub

    Protected Sub Atributo(ByVal nome As String, ByVal valor As Integer)
        Atributo(nome, valor.ToString)
    End Sub

    Protected Sub Atributo(ByVal nome As String, ByVal valor As DateTime, Optional ByVal data As Boolean = True, Optional ByVal hora As Boolean = False)
        Dim frm As String

        If data AndAlso hora Then
            ' With both date and time, the attribute value includes milliseconds, while the
            ' DateTime Elemento overload stops at seconds.
            frm = "{0:yyyy-MM-dd}T{0:HH:mm:ss.fff}"
        ElseIf data Then
            frm = "{0:yyyy-MM-dd}"
        ElseIf hora Then
            frm = "{0:HH:mm:ss}"
        Else
            frm = "{0}"
        End If
        Atributo(nome, String.Format(frm, valor))
    End Sub

    Protected Sub Elemento(ByVal nome As String, Optional ByVal valor As String = Nothing, Optional ByVal obrigatorio As Boolean = True)
        Dim no As XmlElement
        Dim txt As XmlText
        Dim ok As Boolean

        ' ok is False for Nothing or whitespace-only text. A required element with no usable value
        ' is still written, but empty; an optional one is skipped.
        ok = valor IsNot Nothing AndAlso Not String.Equals(valor.Trim, "")
        If obrigatorio OrElse ok Then
            no = Doc.CreateElement(nome)
            If ok Then
                ' Any "&" in the text is written as the letter "E".
                txt = Doc.CreateTextNode(valor.Replace("&", "E"))
                no.AppendChild(txt)
            End If
            _ult.AppendChild(no)
        End If
    End Sub

    Protected Sub Elemento(ByVal nome As String, ByVal valor As Integer, Optional ByVal obrigatorio As Boolean = True)
        ' With obrigatorio False, a 0 value writes nothing; with obrigatorio True, 0 is written as
        ' "0".
        If obrigatorio OrElse valor <> 0 Then
            If Not obrigatorio AndAlso valor = 0 Then
                Elemento(nome)
            Else
                Elemento(nome, valor.ToString)
            End If
        End If
    End Sub

    Protected Sub Elemento(ByVal nome As String, ByVal valor As DateTime, Optional ByVal data As Boolean = True, Optional ByVal hora As Boolean = False)
        Dim frm As String

        If data AndAlso hora Then
            frm = "{0:yyyy-MM-dd}T{0:HH:mm:ss}"
        ElseIf data Then
            frm = "{0:yyyy-MM-dd}"
        ElseIf hora Then
            frm = "{0:HH:mm:ss}"
        Else
            frm = "{0}"
        End If
        ' A DateTime element is always written, because obrigatorio is passed as True.
        Elemento(nome, String.Format(frm, valor), True)
    End Sub

    Protected Sub Elemento(ByVal nome As String, ByVal valor As Double, Optional ByVal digitos As Integer = 2, Optional ByVal obrigatorio As Boolean = True, Optional ByVal decimaisObrigatorio As Boolean = True)
        Dim frm As String

        ' Zero writes "0" when required and is omitted otherwise, no matter what digitos is.
        If valor = 0 Then
            If obrigatorio Then
                Elemento(nome, "0")
            End If
        Else
            If decimaisObrigatorio = True Then
                ' The F format pads to a fixed number of decimals: 3.14159 with digitos 2 gives
                ' "3.14", and 2.5 gives "2.50".
                frm = "{0:F" & digitos.ToString & "}"
            Else
                ' With padding off, "#" drops trailing zeros: with digitos 2, 2.5 gives "2.5" and
                ' 2 gives "2".
                frm = "{0:0." & "".PadRight(digitos, "#"c) & "}"
            End If
            ' A comma decimal separator from the current culture is changed to a period, so the
            ' XML always uses a period.
            Elemento(nome, String.Format(frm, valor).Replace(",", "."))
        End If
    End Sub

    Protected Sub Elemento(ByVal nome As String, ByVal valor As Boolean)
        ' True is written as "1" and False as "2", matching the Sim/Nao prompt convention.
        If valor Then
            Elemento(nome, "1")
        Else
            Elemento(nome, "2")
        End If
    End Sub

#End Region

#End Region

#Region " IDisposable Support "

    Private _disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The flag is set after Finaliza runs, so later Dispose calls skip Finaliza.
        If Not _disposedValue Then
            Finaliza()
        End If
        _disposedValue = True
    End Sub


    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region


End Class
