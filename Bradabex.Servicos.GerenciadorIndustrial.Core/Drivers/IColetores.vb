' Defines a disposable contract for driving multi-channel terminals: a caller opens communication
' by address, starts keyboard reading to receive LeituraTeclado events, writes to screens, beeper
' or printer by channel number, and logs events.
Namespace Drivers

    Public Interface IColetores
        Inherits IDisposable

#Region " Conexão "

        Function AbreComunicacao(ByVal endereco As String) As Boolean

#End Region

#Region " ENTRADAS "

        ReadOnly Property Colunas() As Integer
        Delegate Sub LeituraTecladoEventHandler(ByVal Canal As Integer, ByVal Comando As String)
        ''' <summary>
        ''' Carries the channel number and the command text read from that channel.
        ''' </summary>
        Event LeituraTeclado As LeituraTecladoEventHandler
        Sub IniciaLeituraTeclado()
        Sub FinalizaLeituraTeclado()
        Delegate Function RetornaNomeUsuario(ByVal canal As Integer) As String
        ''' <summary>
        ''' Callback the host supplies so an implementation can ask for the logged-in user's name by
        ''' channel.
        ''' </summary>
        Property RetornaNomeUsuarioLogado() As RetornaNomeUsuario

#End Region

#Region " SAIDAS "

        Function EscreveTela(ByVal canal As Integer, ByVal texto As String) As Boolean
        Function LimpaTela(ByVal canal As Integer) As Boolean
        Function Beep(ByVal canal As Integer, ByVal duracao As Integer) As Boolean
        Function ImprimeTexto(ByVal canal As Integer, ByVal texto As String) As Boolean

#End Region

#Region " LOG "

        Sub Log(ByVal evento As String, Optional ByVal Mensagem As String = "", Optional ByVal formata As Boolean = True, Optional ByVal quebraLinha As Boolean = True)
        ''' <summary>
        ''' Overload that also records the channel number with the event.
        ''' </summary>
        Sub Log(ByVal evento As String, ByVal canal As Integer, Optional ByVal Mensagem As String = "", Optional ByVal formata As Boolean = True, Optional ByVal quebraLinha As Boolean = True)

#End Region

    End Interface

End Namespace
