Namespace Utilitarios

    ' Disponibiliza acesso aos arquivos de configuracao do servico

    Public Class Config

        ' Retorna o valor de um campo armazenado nos arquivos de configuracao
        '
        Public Shared Function CampoLógico(ByVal nome As String) As Boolean
            ' A missing key reads as False.
            Return CampoLógico(nome, False)
        End Function

        ' Retorna o valor de um campo armazenado nos arquivos de configuracao
        '
        Public Shared Function CampoLógico(ByVal nome As String, ByVal valorPadrao As Boolean) As Boolean
            ' A missing key returns valorPadrao. A present key is True only when its trimmed text
            ' is "1", so " 1 " is True and "true" or "0" are False.
            Dim Campo As String = System.Configuration.ConfigurationManager.AppSettings(nome)

            If Campo Is Nothing Then
                Return valorPadrao
            End If

            Return String.Equals(Campo.Trim(), "1")
        End Function


    End Class

End Namespace
