Imports System.Net.Sockets
Imports System.Threading

Namespace Drivers

    ''' <summary>
    ''' Network terminal driver (Driver=1). Each channel is a TCP connection to a terminal at
    ''' "host:port"; the screen gets plain ANSI text and every line typed on the terminal is raised
    ''' as LeituraTeclado.
    ''' </summary>
    Public Class Colleter
        Implements IColetores

        Private Const Esc As String = ChrW(27)

        ''' <summary>
        ''' Channel number = position in this list, counted from 0 over successful opens only.
        ''' </summary>
        Private ReadOnly _conexoes As New List(Of TcpClient)

        Public ReadOnly Property Colunas As Integer Implements IColetores.Colunas
            Get
                Return 16
            End Get
        End Property

        Public Property RetornaNomeUsuarioLogado As IColetores.RetornaNomeUsuario Implements IColetores.RetornaNomeUsuarioLogado

        Public Property AtivaLog As Boolean = Utils.CInt(Utils.Config("AtivaLog")) = 1

        Public Event LeituraTeclado(ByVal Canal As Integer, ByVal Comando As String) Implements IColetores.LeituraTeclado

        Public Function AbreComunicacao(ByVal endereco As String) As Boolean Implements IColetores.AbreComunicacao
            Dim nPos As Integer = endereco.LastIndexOf(":"c)
            If nPos < 1 OrElse Utils.CInt(endereco.Substring(nPos + 1)) <= 0 Then Return False
            Dim cliente As New TcpClient()
            Try
                cliente.Connect(endereco.Substring(0, nPos), Utils.CInt(endereco.Substring(nPos + 1)))
            Catch ex As SocketException
                cliente.Close()
                Return False
            End Try
            _conexoes.Add(cliente)
            Return True
        End Function

        ''' <summary>
        ''' One background thread per terminal; returns at once.
        ''' </summary>
        Public Sub IniciaLeituraTeclado() Implements IColetores.IniciaLeituraTeclado
            For canal As Integer = 0 To _conexoes.Count - 1
                Dim nCanal As Integer = canal
                Dim leitor As New Thread(Sub() LeTerminal(nCanal))
                leitor.IsBackground = True
                leitor.Start()
            Next
        End Sub

        ''' <summary>
        ''' CR or LF ends a command (a LF right after a CR ends the same one). Ends when the terminal
        ''' or the driver closes the connection.
        ''' </summary>
        Private Sub LeTerminal(ByVal canal As Integer)
            Dim linha As New List(Of Byte)
            Dim anterior As Integer = -1
            Try
                Dim fluxo As NetworkStream = _conexoes(canal).GetStream()
                Dim lido As Integer = fluxo.ReadByte()
                While lido >= 0
                    If lido = 13 OrElse lido = 10 Then
                        If Not (lido = 10 AndAlso anterior = 13) Then
                            RaiseEvent LeituraTeclado(canal, Text.Encoding.UTF8.GetString(linha.ToArray()))
                            linha.Clear()
                        End If
                    Else
                        linha.Add(CByte(lido))
                    End If
                    anterior = lido
                    lido = fluxo.ReadByte()
                End While
            Catch ex As Exception
                ' The connection was closed by FinalizaLeituraTeclado or Dispose.
            End Try
        End Sub

        Public Sub FinalizaLeituraTeclado() Implements IColetores.FinalizaLeituraTeclado
            Fecha()
        End Sub

        Private Sub Fecha()
            For Each cliente As TcpClient In _conexoes
                cliente.Close()
            Next
        End Sub

        ''' <summary>
        ''' False when the channel has no open connection or the write fails.
        ''' </summary>
        Private Function Envia(ByVal canal As Integer, ByVal texto As String) As Boolean
            If canal < 0 OrElse canal >= _conexoes.Count OrElse Not _conexoes(canal).Connected Then Return False
            Dim dados() As Byte = Text.Encoding.UTF8.GetBytes(texto)
            Try
                SyncLock _conexoes(canal)
                    _conexoes(canal).GetStream().Write(dados, 0, dados.Length)
                End SyncLock
            Catch ex As Exception
                Return False
            End Try
            Return True
        End Function

        Public Function EscreveTela(ByVal canal As Integer, ByVal texto As String) As Boolean Implements IColetores.EscreveTela
            Return Envia(canal, texto.Replace(vbCrLf, vbCr).Replace(vbLf, vbCr).Replace(vbCr, vbCrLf))
        End Function

        Public Function LimpaTela(ByVal canal As Integer) As Boolean Implements IColetores.LimpaTela
            Return Envia(canal, Esc & "[2J" & Esc & "[H")
        End Function

        Public Function Beep(ByVal canal As Integer, ByVal duracao As Integer) As Boolean Implements IColetores.Beep
            Return Envia(canal, New String(ChrW(7), Math.Max(duracao, 0)))
        End Function

        ''' <summary>
        ''' The text goes to the terminal's printer port between the pass-through sequences.
        ''' </summary>
        Public Function ImprimeTexto(ByVal canal As Integer, ByVal texto As String) As Boolean Implements IColetores.ImprimeTexto
            Return Envia(canal, Esc & "[5i" & texto & Esc & "[4i")
        End Function

        Public Sub Log(ByVal evento As String, Optional ByVal mensagem As String = "", Optional ByVal formata As Boolean = True, Optional ByVal quebraLinha As Boolean = True) Implements IColetores.Log
            If Not AtivaLog Then Return
            If quebraLinha Then
                System.Console.WriteLine(evento & " - " & mensagem)
            Else
                System.Console.Write(evento & " - " & mensagem)
            End If
        End Sub

        Public Sub Log(ByVal evento As String, ByVal canal As Integer, Optional ByVal mensagem As String = "", Optional ByVal formata As Boolean = True, Optional ByVal quebraLinha As Boolean = True) Implements IColetores.Log
            Log("[" & canal & "] " & evento, mensagem, formata, quebraLinha)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Fecha()
        End Sub

    End Class

End Namespace
