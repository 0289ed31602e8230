' Buffers user and routine events in a queue and relays them on a background timer to the IMonitor
' client held in Servico. Each public enqueue method adds an item only while Ativo is true. Every
' 500 ms tick drains the queue in arrival order and calls the Servico method that matches the
' item's type. Deactivating stops new items, and the next tick clears whatever is left.
Imports Bradabex.Servicos.GerenciadorIndustrial.Common

Public Class Monitor

    ''' <summary>
    ''' Backing flag for Ativo, kept apart from the timer's Enabled state, which the tick handler
    ''' toggles.
    ''' </summary>
    Private Property TemporizadorAtivo() As Boolean = False
    Private Property Temporizador() As Timers.Timer
    Private Property Itens() As Queue(Of ItensMonitor)

    Public Property Ativo() As Boolean
        Get
            Return TemporizadorAtivo
        End Get
        Set(ByVal value As Boolean)
            ' Any assignment, even False, switches the timer on. With False, the next tick finds
            ' Ativo off, clears the queue and leaves the timer stopped.
            TemporizadorAtivo = value
            If Not Temporizador.Enabled Then
                Temporizador.Enabled = True
            End If
        End Set
    End Property

    Public Property Servico() As IMonitor

    Private Sub Temporizador_Elapsed(ByVal sender As Object, _
                               ByVal e As System.EventArgs)
        ' Stopping the timer for the whole drain keeps ticks from overlapping on thread-pool
        ' threads.
        Temporizador.Enabled = False
        Try
            While Itens.Count > 0
                Dim oItem As ItensMonitor
                ' Only the dequeue is locked, so producers can keep enqueuing while the remote
                ' call for this item runs.
                SyncLock Itens
                    oItem = Itens.Dequeue()
                End SyncLock
                With oItem

                    ' Type codes match the enqueue methods below: 1 connect, 2 disconnect, 3
                    ' activate routine, 4 deactivate routine, 5 display, 6 keyboard.
                    Select Case .Tipo
                        Case 1
                            Servico.ConectarUsuario(.Canal, .Conteudo)

                        Case 2
                            Servico.DesconectaUsuario(.Canal)

                        Case 3
                            Servico.AtivarRotina(.Canal, .Conteudo)

                        Case 4
                            Servico.DesativarRotina(.Canal)

                        Case 5
                            Servico.AtualizarVisor(.Canal, .Conteudo)

                        Case 6
                            Servico.AtualizarTeclado(.Canal, .Conteudo)
                    End Select

                End With
            End While

        Catch ex As Exception
        Finally
            ' An exception ends this drain with the remaining items still queued. The timer
            ' restarts only while Ativo, so those items go out on a later tick.
            Temporizador.Enabled = Ativo
        End Try

        If Not Ativo Then
            SyncLock Itens
                Itens.Clear()
            End SyncLock
        End If
    End Sub

    Public Sub ConectarUsuario(ByVal Canal As Integer, ByVal Usuario As String)
        If Ativo Then
            SyncLock Itens
                Itens.Enqueue(New ItensMonitor(1, Canal, Usuario))
            End SyncLock
        End If
    End Sub

    Public Sub DesconectaUsuario(ByVal Canal As Integer)
        If Ativo Then
            SyncLock Itens
                Itens.Enqueue(New ItensMonitor(2, Canal))
            End SyncLock
        End If
    End Sub

    Public Sub AtivarRotina(ByVal Canal As Integer, ByVal Rotina As String)
        If Ativo Then
            SyncLock Itens
                Itens.Enqueue(New ItensMonitor(3, Canal, Rotina))
            End SyncLock
        End If
    End Sub

    Public Sub DesativarRotina(ByVal Canal As Integer)
        If Ativo Then
            SyncLock Itens
                Itens.Enqueue(New ItensMonitor(4, Canal))
            End SyncLock
        End If
    End Sub

    Public Sub AtualizarVisor(ByVal Canal As Integer, ByVal Texto As String)
        If Ativo Then
            SyncLock Itens
                Itens.Enqueue(New ItensMonitor(5, Canal, Texto))
            End SyncLock
        End If
    End Sub

    Public Sub AtualizarTeclado(ByVal Canal As Integer, ByVal Texto As String)
        If Ativo Then
            SyncLock Itens
                Itens.Enqueue(New ItensMonitor(6, Canal, Texto))
            End SyncLock
        End If
    End Sub

#Region "Construtor e Destrutor"

    Public Sub New()
        Temporizador = New Timers.Timer
        ' Ticks every 500 ms once enabled; it starts disabled until Ativo is first set.
        Temporizador.Interval = 500
        AddHandler Temporizador.Elapsed, AddressOf Temporizador_Elapsed
        Temporizador.Enabled = False
        Itens = New Queue(Of ItensMonitor)
    End Sub

#End Region

    Private Structure ItensMonitor
        Property Tipo() As Integer
        Property Canal() As Integer
        Property Conteudo() As String
        Sub New(ByVal nTipo As Integer, ByVal nCanal As Integer)
            Tipo = nTipo
            Canal = nCanal
            Conteudo = String.Empty
        End Sub
        Sub New(ByVal nTipo As Integer, ByVal nCanal As Integer, ByVal sConteudo As String)
            Tipo = nTipo
            Canal = nCanal
            Conteudo = sConteudo
        End Sub

    End Structure
End Class
