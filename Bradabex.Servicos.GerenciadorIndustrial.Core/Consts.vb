Public Class Consts

    Public Enum TiposCamposPersonalizados
        Texto = 1
        Numerico = 2
        Data = 3
        Logico = 4
        Alternativas = 5
    End Enum

    Public Enum TiposConfirmacoesEtapas
        NaoConfirma = 0
        Item = 1
        TamanhoDesenho = 2
    End Enum

    ''' <summary>
    ''' Values are explicit, so reordering members does not change the number each key maps to.
    ''' </summary>
    Public Enum FuncoesTeclados
        F1 = 1
        F2 = 2
        F3 = 3
        FZ = 25
    End Enum

End Class
