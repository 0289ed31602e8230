/*
 * WCF contract for per-channel events: user connect and disconnect, routine start and stop, and
 * display and keyboard text updates, each keyed by channel number.
 */
using System.ServiceModel;



namespace Bradabex.Servicos.GerenciadorIndustrial.Common
{
    [ServiceContract]
    public interface IMonitor
    {

        /// <summary>
        /// Every operation is one-way, so callers get no reply or fault back once the message is
        /// sent.
        /// </summary>
        [OperationContract(IsOneWay = true)]
        void ConectarUsuario(int Canal, string Usuario);

        [OperationContract(IsOneWay = true)]
        void DesconectaUsuario(int Canal);

        [OperationContract(IsOneWay = true)]
        void AtivarRotina(int Canal, string Rotina);

        [OperationContract(IsOneWay = true)]
        void DesativarRotina(int Canal);

        [OperationContract(IsOneWay = true)]
        void AtualizarVisor(int Canal, string Texto);

        [OperationContract(IsOneWay = true)]
        void AtualizarTeclado(int Canal, string Texto);

    }

}
