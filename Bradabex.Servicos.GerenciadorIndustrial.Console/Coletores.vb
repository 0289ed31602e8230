' Implements the collector driver interface by simulating each collector as a Coletor window
' instead of real hardware. AbreComunicacao creates one window per call with channel numbers 0, 1,
' 2 in call order, and relays each window's keyboard events through RecebeTeclado to this class's
' LeituraTeclado. Screen calls find windows by channel, while beeps, printing and logging go to
' the system console. IniciaLeituraTeclado shows the windows and blocks in the message loop until
' the application exits. The window list is Shared and replaced in the constructor, so a new
' instance discards windows opened through an earlier one.
Imports Bradabex.Servicos.GerenciadorIndustrial.Core.Drivers

Public Class Coletores
    Implements Core.Drivers.IColetores

    Private Shared ListaColetores As Generic.List(Of Coletor)
    ''' <summary>
    ''' Next channel number to hand out; increases by one per AbreComunicacao.
    ''' </summary>
    Dim Canais As Integer = 0

    Public ReadOnly Property Colunas As Integer Implements IColetores.Colunas
        Get
            ' Matches the 16-character wrap width used by Coletor.EscreveTexto.
            Return 16
        End Get
    End Property

    ''' <summary>
    ''' Copied into each window at AbreComunicacao, so it must be set before windows are opened;
    ''' windows keep the delegate they received.
    ''' </summary>
    Public Property RetornaNomeUsuarioLogado As IColetores.RetornaNomeUsuario Implements IColetores.RetornaNomeUsuarioLogado

    Public Property AtivaLog As Boolean = False

    Private Sub RecebeTeclado(ByVal canal As Integer, ByVal comando As String)
        RaiseEvent LeituraTeclado(canal, comando)
    End Sub

    ''' <summary>
    ''' Always returns True; the address is only shown on the window, e.g. the third call makes
    ''' channel 2 titled with " [Canal 2]".
    ''' </summary>
    Public Function AbreComunicacao(ByVal endereco As String) As Boolean Implements IColetores.AbreComunicacao
        Dim novoColetor As New Coletor
        novoColetor.Canal = Canais
        novoColetor.Ip = endereco

        AddHandler novoColetor.LeituraTeclado, AddressOf RecebeTeclado
        novoColetor.NomeUsuario = RetornaNomeUsuarioLogado

        With novoColetor
            .Text &= String.Format(" [Canal {0}]", novoColetor.Canal)
        End With
        ListaColetores.Add(novoColetor)

        Canais += 1
        Return True
    End Function

    ''' <summary>
    ''' Returns False when no window has the channel, e.g. canal 2 after only two opens (channels 0
    ''' and 1).
    ''' </summary>
    Public Function EscreveTela(ByVal canal As Integer, ByVal texto As String) As Boolean Implements IColetores.EscreveTela
        Dim foi As Boolean = False
        For Each item As Coletor In From c In ListaColetores Where c.Canal = canal
            item.EscreveTexto(texto)
            foi = True
        Next

        Return foi
    End Function

    ''' <summary>
    ''' Same channel lookup as EscreveTela; False when no window matches.
    ''' </summary>
    Public Function LimpaTela(ByVal canal As Integer) As Boolean Implements IColetores.LimpaTela
        Dim foi As Boolean = False
        For Each item As Coletor In From c In ListaColetores Where c.Canal = canal
            item.LimpaTela()
            foi = True
        Next

        Return foi
    End Function

    ''' <summary>
    ''' The channel is ignored and duracao is a count of beeps, so zero or a negative value plays
    ''' none and still returns True.
    ''' </summary>
    Public Function Beep(ByVal canal As Integer, ByVal duracao As Integer) As Boolean Implements IColetores.Beep
        For Index As Integer = 1 To duracao
            System.Console.Beep()
        Next

        Return True
    End Function

    Public Function ImprimeTexto(ByVal canal As Integer, ByVal texto As String) As Boolean Implements IColetores.ImprimeTexto
        System.Console.WriteLine("Impressora " & canal.ToString & ": " & texto)
        Return True
    End Function

    ''' <summary>
    ''' Each later window is offset 10 pixels per index from the first, e.g. index 2 sits 20 pixels
    ''' right of and below window 0.
    ''' </summary>
    Public Sub IniciaLeituraTeclado() Implements IColetores.IniciaLeituraTeclado
        For index As Integer = 0 To ListaColetores.Count - 1
            ListaColetores(index).Show()
            If index > 0 Then
                ListaColetores(index).Top = ListaColetores(0).Top + (index * 10)
                ListaColetores(index).Left = ListaColetores(0).Left + (index * 10)
            End If
        Next

        ' Runs without a main form, so it returns only after Application.Exit, which closing any
        ' window triggers.
        Application.Run()
    End Sub

    Public Event LeituraTeclado(ByVal Canal As Integer, ByVal comando As String) Implements IColetores.LeituraTeclado
    ''' <summary>
    ''' Closing the first window already exits the message loop started in IniciaLeituraTeclado.
    ''' </summary>
    Public Sub FinalizaLeituraTeclado() Implements IColetores.FinalizaLeituraTeclado
        For index As Integer = 0 To ListaColetores.Count - 1
            ListaColetores(index).Close()
        Next
    End Sub

    Public Sub Log(ByVal evento As String, Optional ByVal mensagem As String = "", Optional ByVal formata As Boolean = True, Optional ByVal quebraLinha As Boolean = True) Implements IColetores.Log
        If AtivaLog Then
            If quebraLinha Then
                System.Console.WriteLine(evento & " - " & mensagem)
            Else
                System.Console.Write(evento & " - " & mensagem)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the channel first, e.g. "[3] evento - mensagem".
    ''' </summary>
    Public Sub Log(ByVal evento As String, ByVal canal As Integer, Optional ByVal mensagem As String = "", Optional ByVal formata As Boolean = True, Optional ByVal quebraLinha As Boolean = True) Implements IColetores.Log
        If AtivaLog Then
            If quebraLinha Then
                System.Console.WriteLine("[" & canal & "] " & evento & " - " & mensagem)
            Else
                System.Console.Write("[" & canal & "] " & evento & " - " & mensagem)
            End If
        End If
    End Sub

    Public Sub New()
        System.Console.WriteLine(":: Console Virtual ::")
        ' Replaces the shared list on every construction.
        ListaColetores = New Generic.List(Of Coletor)
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
