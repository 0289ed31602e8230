' Base for routines identified by a numeric command code and a display title.
Imports Bradabex.Servicos.GerenciadorIndustrial.Core.Consts

Public MustInherit Class ComandoBase
    Inherits RotinaBase

    Public MustOverride ReadOnly Property Comando() As Int32
    Public MustOverride ReadOnly Property TituloComando() As String

End Class
