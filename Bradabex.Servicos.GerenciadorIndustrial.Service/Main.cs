/*
 * Runs the collector manager as a Windows service. On start it reads the "Driver" setting and
 * builds the matching collector driver. It wraps that driver in a Controlador, sends the
 * controller's Mensagem event to the event log, and starts it. The Inicializado flag records that
 * startup finished, so OnStop stops and unsubscribes only a controller that actually started.
 * Principal hands one instance to ServiceBase.Run as the process entry point.
 */
using System;
using System.Reflection;
using System.ServiceProcess;
using Bradabex.Servicos.GerenciadorIndustrial.Core;
using Bradabex.Servicos.GerenciadorIndustrial.Core.Drivers;

namespace Bradabex.Servicos.GerenciadorIndustrial.Service
{
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated]
    public class Main : System.ServiceProcess.ServiceBase
    {
        /// <summary>
        /// Stays false when the driver setting is invalid or startup throws, so OnStop never calls
        /// Parar on a Controlador that was not created or started.
        /// </summary>
        private bool _Inicializado;
        private Controlador _Controlador;
        private IColetores _Driver;

        public Main()
        {
            Inicializado = false;
            InitializeComponent();
        }

        private bool Inicializado
        {
            get { return _Inicializado; }
            set { _Inicializado = value; }
        }

        private Controlador Controlador
        {
            get { return _Controlador; }
            set { _Controlador = value; }
        }

        private IColetores Driver
        {
            get { return _Driver; }
            set { _Driver = value; }
        }

        private string Versao
        {
            get
            {
                Version version = Assembly.GetExecutingAssembly().GetName().Version;
                return String.Format("{0}.{1}", version.Major, version.Minor);
            }
        }

        /// <summary>
        /// Handles Controlador.Mensagem, and every text it receives is logged with Error severity
        /// whatever its content.
        /// </summary>
        public void Mensagem(string Texto)
        {
            this.EventLog.WriteEntry(Texto, System.Diagnostics.EventLogEntryType.Error);
        }

        protected override void OnStart(string[] args)
        {
            try
            {
                // Inicializa o driver solicitado.
                int driver = Utils.CInt(Utils.Config("Driver"));
                // Only the value 1 selects a driver. Any other value is logged, and OnStart
                // returns normally with Inicializado still false, so the service has no active
                // controller.
                switch (driver)
                {
                    case 1:
                        Driver = new Colleter();
                        break;
                    default:
                        this.EventLog.WriteEntry("Configuração de driver coletor inválido!", System.Diagnostics.EventLogEntryType.Error);
                        return;
                }

                Controlador = new Controlador(Driver);
                // Subscribing before Iniciar lets any message raised while the controller starts
                // reach the event log.
                Controlador.Mensagem += Mensagem;
                Controlador.Iniciar();

                EventLog.WriteEntry("Serviço inicializado com sucesso!", System.Diagnostics.EventLogEntryType.Information);
                EventLog.WriteEntry(this.ServiceName + " - " + "Versão: " + String.Format("[v{0}]", Versao), System.Diagnostics.EventLogEntryType.Warning);

                // Set last, so an exception from Iniciar or from the log writes leaves the flag
                // false.
                Inicializado = true;
            }
            catch (Exception ex)
            {
                // The exception is only logged and not rethrown, so OnStart still returns normally
                // after a failed startup.
                this.EventLog.WriteEntry("Não foi possível inicializar o driver coletor devido ao seguinte erro: " + ex.Message, System.Diagnostics.EventLogEntryType.Error);
            }
        }

        protected override void OnStop()
        {
            try
            {
                if (Inicializado)
                {
                    Controlador.Parar();
                    // Unsubscribing after Parar keeps messages raised while the controller stops
                    // going to the event log.
                    Controlador.Mensagem -= Mensagem;
                }
            }
            catch (Exception ex)
            {
                this.EventLog.WriteEntry("Não foi possível finalizar o driver coletor devido ao seguinte erro: " + ex.Message, System.Diagnostics.EventLogEntryType.Error);
            }
        }

        // Dispor um container definido pelo Designer dispõe dos componentes filhos.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        /// <summary>
        /// The main entry point for the process
        /// </summary>
        [MTAThread()]
        [System.Diagnostics.DebuggerNonUserCode()]
        public static void Principal()
        {
            System.ServiceProcess.ServiceBase[] ServicesToRun;

            ServicesToRun = new System.ServiceProcess.ServiceBase[] { new Main() };

            System.ServiceProcess.ServiceBase.Run(ServicesToRun);
        }

        // Required by the Component Designer
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// This ServiceName must match the name the ProjectInstaller registers, or the service
        /// control manager's name and the service's own name differ.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            // 
            // Main
            // 
            this.ServiceName = "BradabexGerenciadorIndustrial";
        }
    }
}
