/*
 * Carries one channel's state as a WCF data contract: a channel number plus IP, user, routine,
 * display and keyboard strings. IAtivador.DadosAtuais returns these in lists.
 */
using System.Runtime.Serialization;



namespace Bradabex.Servicos.GerenciadorIndustrial.Common
{
    [DataContract]
    public class Dados
    {



        /// <summary>
        /// Backing fields carry no DataMember, so serialization goes through the public properties.
        /// Until set, the number is 0 and the strings are null.
        /// </summary>
        int _Canal;



        string _Ip;



        string _Usuario;



        string _Rotina;



        string _Visor;



        string _Teclado;



        /// <summary>
        /// A plain get and set with no validation; any int, including zero or a negative value, is
        /// stored and sent as is.
        /// </summary>
        [DataMember]
        public int Canal
        {

            get
            {

                return _Canal;

            }

            set
            {

                _Canal = value;

            }

        }



        [DataMember]
        public string Ip
        {

            get
            {

                return _Ip;

            }

            set
            {

                _Ip = value;

            }

        }



        [DataMember]
        public string Usuario
        {

            get
            {

                return _Usuario;

            }

            set
            {

                _Usuario = value;

            }

        }



        [DataMember]
        public string Rotina
        {

            get
            {

                return _Rotina;

            }

            set
            {

                _Rotina = value;

            }

        }



        [DataMember]
        public string Visor
        {

            get
            {

                return _Visor;

            }

            set
            {

                _Visor = value;

            }

        }



        /// <summary>
        /// Like the other string properties, this accepts null and serializes it.
        /// </summary>
        [DataMember]
        public string Teclado
        {

            get
            {

                return _Teclado;

            }

            set
            {

                _Teclado = value;

            }

        }

    }

}
