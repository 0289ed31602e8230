''' <summary>
''' Gives each named state an explicit Integer code from 1 to 27, grouped by prefix; no member has 0
''' or 12, so F2_Instrucao follows F1_Confirma at 13.
''' </summary>
Public Enum Fluxograma As Integer
    Inicio = 1
    Etapa = 2
    OP = 3

    ReceitaQuantidade = 4
    ReceitaLote = 5
    ReceitaConfirma = 6

    Funcao = 7
    F1_Item = 8
    F1_Quantidade = 9
    F1_Lote = 10
    F1_Confirma = 11

    F2_Instrucao = 13
    F2_Confirma = 14

    F4_ExcluiItem = 15

    F5_ExcluiInstrucao = 16

    F9_CampoPersonalizado = 17
    F9_ConfirmaItem = 18
    F9_ConfirmaDesenho = 19
    F9_ConfirmaTamanho = 20
    F9_NovaLinha = 21
    F9_NovaEtapa = 22
    F9_Recusa = 23
    F9_ConfirmaOrdemProducao = 24


    Rotina = 25
    Fim = 26

    F10_SubTamanho = 27

End Enum
