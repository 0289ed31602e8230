// Stand-in for the monitor program, which is not part of this repository, and the example of Common's
// Tools: it hosts IMonitor with Tools.ServidorMonitor (net.tcp 127.0.0.1:8731) and prints every event with
// its channel, calls Ativar on the activation service that a running console or service opens
// (Tools.ClienteAtivador, 127.0.0.1:8730), lists DadosAtuais when "d" is typed, and calls Desativar before
// it ends (an empty line or the end of its input).
using System;
using System.ServiceModel;
using Bradabex.Servicos.GerenciadorIndustrial.Common;

namespace Stubs.Monitor
{
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single, ConcurrencyMode = ConcurrencyMode.Multiple)]
    public class Monitor : IMonitor
    {
        static void Mostra(int canal, string evento) => Console.WriteLine("[{0}] {1}", canal, evento);

        public void ConectarUsuario(int Canal, string Usuario) => Mostra(Canal, "usuario conectado: " + Usuario);
        public void DesconectaUsuario(int Canal) => Mostra(Canal, "usuario desconectado");
        public void AtivarRotina(int Canal, string Rotina) => Mostra(Canal, "rotina iniciada: " + Rotina);
        public void DesativarRotina(int Canal) => Mostra(Canal, "rotina encerrada");
        public void AtualizarVisor(int Canal, string Texto) => Mostra(Canal, "visor: " + Texto.Replace("\r", " | "));
        public void AtualizarTeclado(int Canal, string Texto) => Mostra(Canal, "teclado: " + Texto);

        public static void Main()
        {
            ServiceHost servidor = Tools.ServidorMonitor(new Monitor());
            servidor.Open();
            IAtivador ativador = Tools.ClienteAtivador();
            ativador.Ativar();
            Console.WriteLine("Monitor em {0}, ativado em {1}. d = dados atuais, linha vazia = sair", Tools.UrlMonitor(), Tools.UrlAtivador());
            string linha;
            while (!string.IsNullOrEmpty(linha = Console.ReadLine()))
            {
                if (linha.Trim() != "d") continue;
                foreach (Dados dados in ativador.DadosAtuais())
                    Console.WriteLine("[{0}] {1} usuario={2} rotina={3} visor={4} teclado={5}", dados.Canal, dados.Ip, dados.Usuario,
                        dados.Rotina, dados.Visor?.Replace("\r", " | "), dados.Teclado);
            }
            ativador.Desativar();
            ((IClientChannel)ativador).Close();
            servidor.Close();
        }
    }
}
