''' <summary>
''' Numbers named operations upward from 1: only the first member gets an explicit value, and each
''' later member takes the previous value plus one, so the last member equals 39.
''' </summary>
Public Enum Funcoes As Integer
    ''' <summary>
    ''' Starting at 1 keeps 0, the default of an unset Integer, from matching any member.
    ''' </summary>
    ValidaUsuario = 1
    ValidaRotina
    ValidaOrdemProducaoNaoIniciada
    ValidaLinhaProducao
    ValidaOrdemProducaoEtapa
    ValidaEtapaPorUsuario
    ValidaItemPorEstabelecimento
    ValidaInstrucaoProducao
    ConsultaEstruturaEtapas
    ConsultaEstruturaCamposPersonalizadosContratos
    ConsultaEstruturaConstantes
    ValidaPermissaoOrdemProducaoPular
    ValidaItemProducao
    ValidaDesenhoOrdemProducao
    ValidaTamanhoDesenhoOrdemProducao
    ConsultaEstruturaReceitas
    ConsultaEtapaOrdemProducao
    ValidaPermissaoOrdemProducaoEstornar
    ValidaOrdemProducao
    ValidaPermissaoOrdemProducaoReprocessar
    ValidaEtapaPorLinhaProducao
    ConsultaLinhaOrdemProducao
    ValidaPermissaoEtapaAnteriorOrdemProducao
    ValidaPermissaoOrdemProducaoRecusar
    ValidaCodigoRecusa
    ValidaPermissaoOrdemProducaoTrocar
    RetornaQuantidadeDeItensQueCorrespondemAoTamanhoDigitado
    ConsultaStatusOrdemProducao
    ConsultaPesoTotalEtapaAnteriorOrdemProducao
    ValidaEtapaAvulsaOrdemProducao
    ValidaItemVenda
    ConsultaNomeCampoPersonalizado
    ValidaTamanhoItemVendaTrocaOrdemProducao
    ValidaMaquinaBicoRodadaAutoclave
    ValidaOrdemProducaoRodadaAutoclave
    ConsultaNomeUsuario
    ConsultaEtapaAvulsaDaOrdemProducao
    ItemPermiteInformarLoteNoProcessoDeConfirmacaoDeEtapas
    ''' <summary>
    ''' Add new members after this one, because inserting one higher up would renumber every member
    ''' below it and change the meaning of any code saved earlier.
    ''' </summary>
    RetornaSubTamanhosDosItensQueCorrespondemAoTamanhoDigitado
End Enum
