Imports Bradabex.Servicos.GerenciadorIndustrial.Common
Imports Bradabex.Servicos.GerenciadorIndustrial.Core.Drivers

''' <summary>
''' Esta camada da classe contêm a funcionalidade para simplificar a maneira para que os comandos sejam gerenciados pelo usuário.
''' </summary>
''' <remarks></remarks>
Public MustInherit Class UsuarioBase
    Implements IDisposable

    Private _canal As Integer = 0
    Private _endereco As String = String.Empty
    Private _driver As IColetores = Nothing
    Private _visor As String = String.Empty
    Private _teclado As String = String.Empty
    ''' <summary>
    ''' Filled by AdicionaComando and drained in arrival order by Temporizador_Elapsed.
    ''' </summary>
    Private _Comandos As Queue(Of String)
    Private _Temporizador As Timers.Timer
    Private _TemporizadorAlerta As Integer
    Private _Monitor As Monitor


#Region " Propriedades e métodos privados "

    Private Property Comandos() As Queue(Of String)
        Get
            Return _Comandos
        End Get
        Set(ByVal value As Queue(Of String))
            _Comandos = value
        End Set
    End Property

    Private Property Temporizador() As Timers.Timer
        Get
            Return _Temporizador
        End Get
        Set(ByVal value As Timers.Timer)
            _Temporizador = value
        End Set
    End Property

    Private Property TemporizadorAlerta() As Integer
        Get
            Return _TemporizadorAlerta
        End Get
        Set(ByVal value As Integer)
            _TemporizadorAlerta = value
        End Set
    End Property

#End Region

#Region " Propriedades públicas "

    Public ReadOnly Property Canal() As Integer
        Get
            Return _canal
        End Get
    End Property

    Public ReadOnly Property Endereco() As String
        Get
            Return _endereco
        End Get
    End Property

    Public ReadOnly Property Driver() As IColetores
        Get
            Return _driver
        End Get
    End Property

    Public ReadOnly Property Visor() As String
        Get
            Return _visor
        End Get
    End Property

    Public ReadOnly Property Teclado() As String
        Get
            Return _teclado
        End Get
    End Property

#End Region

    Public Sub AdicionaComando(ByVal Comando As String)
        SyncLock Comandos
            Comandos.Enqueue(Comando)
        End SyncLock
    End Sub

#Region " Temporizador para processar os comandos "

    ''' <summary>
    ''' The timer is off while the queue drains so ticks never overlap. Finally turns it back on
    ''' even if draining fails, unless the user was disposed meanwhile.
    ''' </summary>
    Private Sub Temporizador_Elapsed(ByVal sender As Object, ByVal e As EventArgs)

        'desabilita o temporizador
        Temporizador.Enabled = False

        Try

            While Comandos.Count > 0

                ' Each command has its own Try so a failing one is logged as ERR-COMANDO and the
                ' rest of the queue still runs.
                Try

                    Dim comandoValido As String
                    SyncLock Comandos
                        comandoValido = Comandos.Dequeue()
                    End SyncLock
                    ' Teclado shows the last command taken, even if Executa then fails.
                    _teclado = comandoValido
                    ' Monitor must be set before the first command arrives. Controlador sets it
                    ' right after construction and starts keyboard reading only later, in Iniciar.
                    Me.Monitor.AtualizarTeclado(Canal, comandoValido)
                    Me.Executa(comandoValido)

                Catch exec As Exception

                    Me.Log("ERR-COMANDO", exec.Message)

                End Try

            End While

        Finally
            'habilita o temporizador, a menos que o usuário já tenha sido descartado
            Temporizador.Enabled = Not Me.disposedValue

        End Try

    End Sub

#End Region


    Public Property Monitor() As Monitor
        Get
            Return _Monitor
        End Get
        Set(ByVal value As Monitor)
            _Monitor = value
        End Set
    End Property


    ''' <summary>
    ''' Converte uma string com parâmetros separado por pontos ou vírgulas em um array de parêmetros.
    ''' </summary>
    ''' <param name="Comando">Procedimento a ser executado no dispositivo do usuário</param>
    ''' <param name="Params"></param>
    ''' <remarks></remarks>
    Public Sub ConverteParametrosEntrada(ByRef Comando As String, ByRef Params() As String)

        Dim nPos As Integer

        'Verifica se existem parâmetros, estes são separados por ponto ou por vírgula
        nPos = Comando.IndexOf(".")
        If nPos > -1 Then
            Params = Comando.Substring(nPos + 1).Split("."c)
            Comando = Comando.Substring(0, nPos)
        Else
            nPos = Comando.IndexOf(",")
            If nPos > -1 Then
                Params = Comando.Substring(nPos + 1).Split(","c)
                Comando = Comando.Substring(0, nPos)
            End If
        End If

    End Sub

#Region "Métodos Abstratos"

    Protected MustOverride Sub Executa(ByVal Comando As String)

#End Region

#Region " Erros "

    ''' <summary>
    ''' Trata o retorno de erro
    ''' </summary>
    ''' <param name="ex"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub Erro(ByVal ex As Exception)
        Throw ex
    End Sub

#End Region

#Region " Comandos e funções "


    ''' <summary>
    ''' Exibe um alerta ao usuário
    ''' </summary>
    ''' <param name="Texto">Texto a ser exibido</param>
    ''' <remarks></remarks>
    Public Sub Alerta(ByVal Texto As String)
        Dim nColuns As Integer

        'Trata quebras de linha para que o centralizador funcione
        Texto = Texto.Replace(vbCrLf, vbCr)

        'Verifica se existe quebra de linha
        If Texto.IndexOf(vbCr) > -1 Then
            Dim tx() As String = Texto.Split(ControlChars.Cr)
            For ix As Integer = 0 To tx.Length - 1
                'borda em cada linha que cabe no visor, para que cada uma ocupe uma linha
                'inteira; uma linha mais longa que o visor segue sem borda
                If tx(ix).Length < Me.Driver.Colunas Then
                    ' With 20 columns, "OK" gets 9 spaces on each side (20 chars), while "ABC"
                    ' gets 8 on each side plus one trailing space (20).
                    nColuns = (Me.Driver.Colunas - tx(ix).Length) \ 2
                    tx(ix) = Space(nColuns) & tx(ix) & Space(nColuns)
                    If tx(ix).Length < Me.Driver.Colunas Then
                        tx(ix) = tx(ix) & " "
                    End If
                End If
            Next
            ' Lines are joined without separators, relying on each padded line filling a whole
            ' display row so the next one wraps.
            Texto = String.Join(String.Empty, tx)
        ElseIf Texto.Length < Me.Driver.Colunas - 1 Then
            nColuns = (Me.Driver.Colunas - Texto.Length) \ 2
            Texto = Space(nColuns) & Texto & Space(nColuns)

            If Texto.Length < Me.Driver.Colunas Then
                Texto &= " "
            End If
        End If

        ' Output is capped at Colunas * 2 - 1 characters, e.g. 39 for 20 columns.
        If Texto.Length >= Me.Driver.Colunas * 2 Then
            Texto = Texto.Substring(0, (Me.Driver.Colunas * 2) - 1)
        End If

        ' The caller is blocked for two waits of TemporizadorAlerta, at least 600 ms in all.
        LimpaTela()
        Escreve(Texto)
        For ix As Integer = 1 To 2
            Beep(1)
            Espera(TemporizadorAlerta)
        Next

    End Sub

    ''' <summary>
    ''' Visor and the monitor are updated only after the driver accepts the text; otherwise
    ''' EscreveTelaNaoExecutado is thrown.
    ''' </summary>
    Public Sub Escreve(ByVal Texto As String)
        'Utiliza o driver para a escrita de dados no visor
        If Driver.EscreveTela(Canal, Texto) Then
            _visor = Texto
            Me.Monitor.AtualizarVisor(Canal, Texto)
        Else
            Throw New Erros.EscreveTelaNaoExecutado
        End If
    End Sub

    Public Sub Espera(ByVal Tempo As Integer)
        System.Threading.Thread.Sleep(Tempo)
    End Sub

    ''' <summary>
    ''' A driver failure becomes a typed exception, which Temporizador_Elapsed logs when it comes from
    ''' Executa.
    ''' </summary>
    Public Sub LimpaTela()
        If Not Driver.LimpaTela(Canal) Then
            Throw New Erros.LimpaTelaNaoExecutado
        End If
    End Sub

    Public Sub Beep(ByVal Duracao As Integer)
        If Not Driver.Beep(Canal, Duracao) Then
            Throw New Erros.BeepNaoExecutado
        End If
    End Sub

    Public Sub Imprime(ByVal Texto As String)
        If Not Driver.ImprimeTexto(Canal, Texto) Then
            Throw New Erros.ImprimeTextoNaoExecutado
        End If
    End Sub


#End Region

#Region "Log dos Eventos criados"
    Public Sub Log(ByVal Evento As String, Optional ByVal Mensagem As String = "", Optional ByVal Formata As Boolean = True, Optional ByVal QuebraLinha As Boolean = True)
        Me.Driver.Log(Evento, Canal, Mensagem, Formata, QuebraLinha)
    End Sub
#End Region

#Region " Construtor e destrutor "

    Public Sub New(ByVal oDriver As IColetores, ByVal nCanal As Integer, ByVal sEndereco As String)
        _driver = oDriver
        _canal = nCanal
        _endereco = sEndereco
        Comandos = New Queue(Of String)

        ''obter a configuracao do tempo entre alertas
        TemporizadorAlerta = Utils.CInt(Utils.Config("TemporizadorAlerta"))
        ' Values below 300, zero included, are raised to 300 ms.
        If TemporizadorAlerta < 300 Then
            TemporizadorAlerta = 300
        End If

        '1 - instancia o temporizador
        Temporizador = New Timers.Timer

        '2 - seta o intervalo dele baseado na configuracao padrao TemporizadorUsuario 
        Dim nIntervalo As Integer = Utils.CInt(Utils.Config("TemporizadorUsuario"))
        ' The interval between queue checks has the same 300 ms floor, applied before the timer
        ' takes it, since the timer refuses zero or less.
        If nIntervalo < 300 Then
            nIntervalo = 300
        End If
        Temporizador.Interval = nIntervalo

        '3 - adiciona o processamento ao evento tick do temporizador
        AddHandler Temporizador.Elapsed, AddressOf Me.Temporizador_Elapsed

        '4 - habilita o temporizador 
        Temporizador.Enabled = True

    End Sub

    Private disposedValue As Boolean

    ''' <summary>
    ''' Stops the timer, detaches the handler and disposes the timer; commands still queued are not processed.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If Temporizador.Enabled Then
                    Temporizador.Enabled = False
                End If
                RemoveHandler Temporizador.Elapsed, AddressOf Me.Temporizador_Elapsed
                Temporizador.Dispose()
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
