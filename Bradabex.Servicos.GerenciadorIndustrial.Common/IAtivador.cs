/*
 * WCF contract with one-way calls to activate and deactivate, and a request-reply call that
 * returns the current data as a Dados list.
 */
using System.Collections.Generic;



using System.ServiceModel;



namespace Bradabex.Servicos.GerenciadorIndustrial.Common
{
    [ServiceContract]
    public interface IAtivador
    {

        [OperationContract(IsOneWay = true)]
        void Ativar();

        [OperationContract]
        List<Dados> DadosAtuais();

        [OperationContract(IsOneWay = true)]
        void Desativar();

    }

}
