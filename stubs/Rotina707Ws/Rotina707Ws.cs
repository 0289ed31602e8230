// Stand-in for the company's SOAP web service Rotina707Ws (rotina707.asmx), which can't be had here.
// It answers the two operations the terminals call, ExecutaFuncao and ExecutaOperacao, from its own
// data file (Dados.xml, a DataSet with its schema) held in memory: operations change that data and
// are printed on the console with their XML. See shared/rotina707ws.md for what each call returns.
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.ServiceModel;
using System.Xml;

namespace Stubs.Rotina707Ws
{
    [ServiceContract(Namespace = "http://tempuri.org/lsys/rotina707ws"), XmlSerializerFormat]
    public interface IRotina707Ws
    {
        [OperationContract(Action = "http://tempuri.org/lsys/rotina707ws/ExecutaFuncao")]
        string ExecutaFuncao(int empresa, int estabelecimento, int funcao, int acesso, int verificacao, string dados);

        [OperationContract(Action = "http://tempuri.org/lsys/rotina707ws/ExecutaOperacao")]
        string ExecutaOperacao(int empresa, int estabelecimento, int operacao, int funcao, int acesso, int verificacao, string dados);
    }

    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single, ConcurrencyMode = ConcurrencyMode.Single)]
    public class Rotina707Ws : IRotina707Ws
    {
        public DataSet Dados { get; } = new DataSet();

        public Rotina707Ws(string arquivoDados)
        {
            Dados.ReadXml(arquivoDados, XmlReadMode.ReadSchema);
        }

        /// <summary>Hosts the service with BasicHttpBinding at url; the caller opens and closes it.</summary>
        public static ServiceHost Servidor(Rotina707Ws servico, string url)
        {
            var host = new ServiceHost(servico);
            host.AddServiceEndpoint(typeof(IRotina707Ws), new BasicHttpBinding(), new Uri(url));
            return host;
        }

        public static int Main(string[] args)
        {
            string url = args.Length > 0 ? args[0] : System.Configuration.ConfigurationManager.AppSettings["Url"];
            string arquivo = args.Length > 1 ? args[1] : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Dados.xml");
            var host = Servidor(new Rotina707Ws(arquivo), url);
            host.Open();
            Console.WriteLine("Rotina707Ws (stand-in) em " + url + " com " + arquivo);
            if (Console.ReadLine() == null) System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite);
            host.Close();
            return 0;
        }

        // ---- data helpers ----
        DataRow[] Linhas(string tabela, string filtro) => Dados.Tables[tabela].Select(filtro);
        DataRow Linha(string tabela, string filtro) => Linhas(tabela, filtro).FirstOrDefault();
        DataRow Op(int num) => Linha("op", "num = " + num);
        static int N(object valor) => valor == null || valor == DBNull.Value || !int.TryParse(valor.ToString(), out int n) ? 0 : n;
        static int[] Lista(object valor, char separador = ';') =>
            Convert.ToString(valor).Split(new[] { separador }, StringSplitOptions.RemoveEmptyEntries).Select(N).ToArray();
        int[] EtapasLinha(int linha) => Lista(Linha("linha", "codigo = " + linha)?["etapas"]);
        bool Avulsa(int etapa) => N(Linha("t0392", "f0392idetapaproducao = " + etapa)?["f0392etapaavulsa"]) == 1;
        bool Usada(int op, int etapa) => Linha("etapausada", $"op = {op} AND etapa = {etapa}") != null;
        DataRow RodadaAberta(int maquina) => Linha("rodada", $"maquina = {maquina} AND aberta = 1");

        /// <summary>Rows of a table (all of them when filtro is null) as WriteXml text with its schema.</summary>
        string Tabela(string tabela, string filtro = null)
        {
            DataTable origem = Dados.Tables[tabela], copia = origem.Clone();
            foreach (DataRow linha in filtro == null ? origem.Select() : origem.Select(filtro)) copia.ImportRow(linha);
            using (var texto = new StringWriter())
            {
                copia.WriteXml(texto, XmlWriteMode.WriteSchema);
                return texto.ToString();
            }
        }

        /// <summary>1 / 0 for an unknown order / -1 when the order's status is none of those allowed.</summary>
        int Permissao(int num, params int[] status) => Op(num) == null ? 0 : status.Contains(N(Op(num)["status"])) ? 1 : -1;

        public string ExecutaFuncao(int empresa, int estabelecimento, int funcao, int acesso, int verificacao, string dados)
        {
            string[] p = (dados ?? "").Split(';');
            int a = N(p[0]), b = p.Length > 1 ? N(p[1]) : 0;
            DataRow usuario = Linha("usuario", "codigo = " + acesso), op = Op(a);
            switch (funcao)
            {
                case 1: return usuario != null && N(usuario["senha"]) == verificacao ? "1" : "0";            // ValidaUsuario
                case 2: return usuario != null && Lista(usuario["rotinas"]).Contains(a) ? "1" : "0";         // ValidaRotina
                case 3: return op == null ? "0" : N(op["status"]) == 1 ? "1" : "-1";                          // ValidaOrdemProducaoNaoIniciada
                case 4: return Linha("linha", "codigo = " + a) != null ? "1" : "0";                           // ValidaLinhaProducao
                case 5:                                                                                        // ValidaOrdemProducaoEtapa
                    if (op == null) return "0";
                    if (Avulsa(b)) return Usada(a, b) ? "-2" : "1";
                    int[] etapas = EtapasLinha(N(op["linha"]));
                    int posicao = Array.IndexOf(etapas, b), atual = Array.IndexOf(etapas, N(op["etapa"]));
                    if (N(op["status"]) == 3 || posicao >= 0 && posicao < atual) return "-2";
                    return N(op["status"]) == 2 && posicao == atual ? "1" : "-1";
                case 6:                                                                                        // ValidaEtapaPorUsuario
                    if (Linha("t0392", "f0392idetapaproducao = " + a) == null) return "0";
                    return usuario != null && Lista(usuario["etapas"]).Contains(a) ? "1" : "-1";
                case 7: return Linha("item", "codigo = " + a) != null ? "1" : "0";                            // ValidaItemPorEstabelecimento
                case 8: return Linha("instrucao", "codigo = " + a) != null ? "1" : "0";                       // ValidaInstrucaoProducao
                case 9: return Tabela("t0392");                                                                // ConsultaEstruturaEtapas
                case 10: return Tabela("t0689", "f0689rotina = " + a);                                         // ConsultaEstruturaCamposPersonalizadosContratos
                case 11: return Tabela("t0690");                                                               // ConsultaEstruturaConstantes
                case 12: return Permissao(a, 2).ToString();                                                    // ValidaPermissaoOrdemProducaoPular
                case 13: return op != null && p.Length > 2 && N(op["item"]) == N(p[2]) ? "1" : "0";           // ValidaItemProducao
                case 14: return op != null && N(op["desenho"]) == b ? "1" : "0";                              // ValidaDesenhoOrdemProducao
                case 15: return op != null && N(op["tamanho"]) == b ? "1" : "0";                              // ValidaTamanhoDesenhoOrdemProducao
                case 16: return Tabela("t0849", "f0392idetapaproducao = " + b);                                // ConsultaEstruturaReceitas
                case 17: case 22: return op == null ? "0" : Convert.ToString(op[funcao == 17 ? "etapa" : "linha"]); // ConsultaEtapa/LinhaOrdemProducao
                case 18:                                                                                       // ValidaPermissaoOrdemProducaoEstornar
                    if (op == null) return "0";
                    return N(op["status"]) == 3 || N(op["status"]) == 2 && EtapasLinha(N(op["linha"])).FirstOrDefault() != N(op["etapa"])
                        || Linha("etapausada", "op = " + a) != null ? "1" : "-1";
                case 19: return op != null ? "1" : "0";                                                        // ValidaOrdemProducao
                case 20: return Permissao(a, 3).ToString();                                                    // ValidaPermissaoOrdemProducaoReprocessar
                case 21: case 23:                                                                              // ValidaEtapaPorLinhaProducao / ValidaPermissaoEtapaAnteriorOrdemProducao
                    return EtapasLinha(funcao == 21 ? a : N(op?["linha"])).Contains(b) ? "1" : "0";
                case 24: return Permissao(a, 2, 3).ToString();                                                 // ValidaPermissaoOrdemProducaoRecusar
                case 25: return Linha("codigorecusa", "codigo = " + a) != null ? "1" : "0";                   // ValidaCodigoRecusa
                case 26: return Permissao(a, 1, 2) == 1 ? "1" : "0";                                           // ValidaPermissaoOrdemProducaoTrocar
                case 27: return Linhas("item", "largura = " + b).Length.ToString();                            // RetornaQuantidadeDeItensQueCorrespondemAoTamanhoDigitado
                case 39: return string.Join("|", Linhas("item", "largura = " + b).Select(i => i["subtamanho"])); // RetornaSubTamanhos...
                case 28: return op == null ? "-1" : Convert.ToString(op["status"]);                            // ConsultaStatusOrdemProducao
                case 29: return Linhas("peso", $"op = {a} AND etapa = {b}").Sum(l => Convert.ToDouble(l["peso"])).ToString(System.Globalization.CultureInfo.InvariantCulture); // ConsultaPesoTotal...
                case 30: return Usada(a, b) ? "-2" : Avulsa(b) ? "1" : "0";                                    // ValidaEtapaAvulsaOrdemProducao
                case 31: return Linha("itemvenda", "codigo = " + a) != null ? "1" : "0";                      // ValidaItemVenda
                case 32: return Convert.ToString(Linha("t0689", "f0689idcampo = " + a)?["f0689titulointegracao"]); // ConsultaNomeCampoPersonalizado
                case 33: return Lista(Linha("itemvenda", "codigo = " + a)?["tamanhos"]).Contains(b) ? "1" : "0"; // ValidaTamanhoItemVendaTrocaOrdemProducao
                case 34:                                                                                       // ValidaMaquinaBicoRodadaAutoclave
                    DataRow rodada = p.Length > 3 ? RodadaAberta(N(p[2])) : null;
                    return rodada != null && Linha("rodadabico", $"rodada = {rodada["numero"]} AND bico = {N(p[3])}") != null ? "0" : "1";
                case 35:                                                                                       // ValidaOrdemProducaoRodadaAutoclave
                    return Linhas("rodadabico", "op = " + a).Any(l => Linha("rodada", $"numero = {l["rodada"]} AND aberta = 1") != null) ? "0" : "1";
                case 36: return Convert.ToString(usuario?["nome"]);                                            // ConsultaNomeUsuario
                case 37:                                                                                       // ConsultaEtapaAvulsaDaOrdemProducao
                    if (op == null || p.Length < 2) return "-1";
                    int[] avulsas = Lista(p[1], ',').Where(Avulsa).ToArray();
                    return avulsas.Length == 0 ? "0" : avulsas.Where(e => !Usada(a, e)).DefaultIfEmpty(-2).First().ToString();
                case 38: return N(Linha("item", "codigo = " + a)?["lote"]) == 1 ? "1" : "0";                  // ItemPermiteInformarLoteNoProcessoDeConfirmacaoDeEtapas
                default: return "0";
            }
        }

        public string ExecutaOperacao(int empresa, int estabelecimento, int operacao, int funcao, int acesso, int verificacao, string dados)
        {
            Console.WriteLine("Operacao {0} (usuario {1}):", operacao, acesso);
            Console.WriteLine(dados);
            var doc = new XmlDocument();
            doc.LoadXml(dados);
            XmlElement raiz = doc.DocumentElement;
            string resposta = Executa(operacao, raiz);
            Console.WriteLine("Resposta: " + resposta);
            return resposta;
        }

        static int Valor(XmlNode no, string caminho) => N(no.SelectSingleNode(caminho)?.InnerText);

        string Executa(int operacao, XmlElement raiz)
        {
            if (operacao == 707)
            {
                DataRow op707 = Op(Valor(raiz, "op"));
                int linha = Valor(raiz, "linha");
                if (op707 == null) return "OP NAO EXISTE";
                if (N(op707["status"]) != 1) return "OP JA INICIADA";
                if (EtapasLinha(linha).Length == 0) return "LINHA NAO EXISTE";
                op707["status"] = 2; op707["linha"] = linha; op707["etapa"] = EtapasLinha(linha)[0];
                return "1";
            }
            if (operacao == 755)
            {
                DataRow op755 = Op(Valor(raiz, "op"));
                if (op755 == null) return "OP NAO EXISTE";
                foreach (string campo in new[] { "itemvenda", "linha", "etapa", "tamanho" })
                    if (raiz.SelectSingleNode(campo) != null) op755[campo] = Valor(raiz, campo);
                return "1";
            }
            if (operacao == 708 && raiz.HasAttribute("cmd")) return Comando(N(raiz.GetAttribute("cmd")), Valor(raiz, "maq"));

            var no = (XmlElement)raiz.SelectSingleNode("op");
            DataRow op = no == null ? null : Op(N(no.GetAttribute("num")));
            if (op == null) return "OP NAO EXISTE";
            int etapa = no.HasAttribute("etapa") ? N(no.GetAttribute("etapa")) : N(op["etapa"]);
            int[] etapas = EtapasLinha(N(op["linha"]));
            int posicao = Array.IndexOf(etapas, N(op["etapa"]));
            switch (operacao)
            {
                case 708:
                case 709:
                    if (N(op["status"]) != 2) return "OP NAO INICIADA";
                    double peso = no.SelectNodes("rec").Cast<XmlElement>().Sum(r => double.TryParse(r.GetAttribute("qtd").Replace(',', '.'),
                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out double q) ? q : 0);
                    if (peso > 0) Dados.Tables["peso"].Rows.Add(N(op["num"]), etapa, peso);
                    if (no.SelectSingleNode("autoclave") is XmlElement autoclave && RodadaAberta(N(autoclave.GetAttribute("maq"))) is DataRow rodada)
                        Dados.Tables["rodadabico"].Rows.Add(rodada["numero"], N(autoclave.GetAttribute("bic")), N(op["num"]));
                    if (Avulsa(etapa)) Dados.Tables["etapausada"].Rows.Add(N(op["num"]), etapa);
                    else if (posicao + 1 < etapas.Length) op["etapa"] = etapas[posicao + 1];
                    else op["status"] = 3;
                    return "1";
                case 710:
                    if (no.SelectSingleNode("estorno") is XmlElement estorno)
                        Linha("etapausada", $"op = {op["num"]} AND etapa = {N(estorno.GetAttribute("etapa"))}")?.Delete();
                    else if (N(op["status"]) == 3) op["status"] = 2;
                    else if (posicao > 0) op["etapa"] = etapas[posicao - 1];
                    else return "NAO PODE ESTORNAR";
                    return "1";
                case 711:
                    if (N(op["status"]) != 3) return "OP NAO FINALIZADA";
                    op["status"] = 2; op["etapa"] = N(((XmlElement)no.SelectSingleNode("novo"))?.GetAttribute("etapa"));
                    return "1";
                case 712:
                    op["status"] = 4; op["recusa"] = N(no.GetAttribute("recusa"));
                    return "1";
            }
            return "OPERACAO INVALIDA";
        }

        /// <summary>cmd 1 opens a round on the machine, cmd 2 closes its open round; both reply the round's number.</summary>
        string Comando(int cmd, int maquina)
        {
            DataRow aberta = RodadaAberta(maquina);
            if (cmd == 1)
            {
                if (aberta != null) return "RODADA JA ABERTA";
                int numero = Dados.Tables["rodada"].Select().Select(r => N(r["numero"])).DefaultIfEmpty(0).Max() + 1;
                Dados.Tables["rodada"].Rows.Add(numero, maquina, 1);
                return numero.ToString();
            }
            if (aberta == null) return "SEM RODADA ABERTA";
            aberta["aberta"] = 0;
            return Convert.ToString(aberta["numero"]);
        }
    }
}
