' Exceptions raised when a driver call on a collector reports failure. Each subclass fixes the
' command name in the message, and all derive from ComandoNaoExecutado, so catching that one type
' catches every case.
Namespace Erros
Public Class ComandoNaoExecutado
    Inherits Exception

    Public Sub New(ByVal Comando As String)
        ' Message becomes the fixed Portuguese prefix followed by the command name, e.g. ending in
        ' "LimpaTela".
        MyBase.New("Não foi possível executar o seguinte comando: " & Comando)
    End Sub
End Class

Public Class AtivaSenhaTelaNaoExecutado
    Inherits ComandoNaoExecutado

    Public Sub New()
        MyBase.New("AtivaSenha")
    End Sub
End Class

Public Class EscreveTelaNaoExecutado
    Inherits ComandoNaoExecutado

    Public Sub New()
        MyBase.New("EscreveTela")
    End Sub
End Class

Public Class LimpaTelaNaoExecutado
    Inherits ComandoNaoExecutado

    Public Sub New()
        MyBase.New("LimpaTela")
    End Sub
End Class

Public Class BeepNaoExecutado
    Inherits ComandoNaoExecutado

    Public Sub New()
        MyBase.New("Beep")
    End Sub
End Class

Public Class ImprimeTextoNaoExecutado
    Inherits ComandoNaoExecutado

    Public Sub New()
        MyBase.New("ImprimeTexto")
    End Sub
End Class

Public Class DesativaSenhaTelaNaoExecutado
    Inherits ComandoNaoExecutado

    Public Sub New()
        MyBase.New("DesativaSenha")
    End Sub
End Class
End Namespace
