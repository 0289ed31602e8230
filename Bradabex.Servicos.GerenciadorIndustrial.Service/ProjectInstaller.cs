/*
 * Registers the service with Windows at install time. RunInstaller(true) lets installation tools
 * find this class. Its constructor builds a process installer that runs the service under the
 * built-in LocalService account, with no user name or password. It also builds a service installer
 * that registers "BradabexGerenciadorIndustrial" with a display name, a description and automatic
 * start. Both are added to Installers, which the install framework processes.
 */
using System.Configuration.Install;
using System.ServiceProcess;

namespace Bradabex.Servicos.GerenciadorIndustrial.Service
{
    [System.ComponentModel.RunInstaller(true)]
    public class ProjectInstaller : System.Configuration.Install.Installer
    {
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

        // Required by the Component Designer
        private System.ComponentModel.IContainer components;

        internal virtual System.ServiceProcess.ServiceProcessInstaller srvServiceProcessInstaller
        {
            get { return _srvServiceProcessInstaller; }
            // The setter is synchronized, so concurrent assignments to the installer field are
            // serialized.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set { _srvServiceProcessInstaller = value; }
        }
        [System.Runtime.CompilerServices.AccessedThroughProperty("srvServiceProcessInstaller")]
        private System.ServiceProcess.ServiceProcessInstaller _srvServiceProcessInstaller;
        internal virtual System.ServiceProcess.ServiceInstaller srvServiceInstaller
        {
            get { return _srvServiceInstaller; }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set { _srvServiceInstaller = value; }
        }
        [System.Runtime.CompilerServices.AccessedThroughProperty("srvServiceInstaller")]
        private System.ServiceProcess.ServiceInstaller _srvServiceInstaller;

        //The following procedure is required by the Component Designer для ProjectInstaller
        //Если изменять его, то только через Component Designer,
        //в противном случае проблемы будут.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.srvServiceProcessInstaller = new ServiceProcessInstaller();
            this.srvServiceInstaller = new ServiceInstaller();

            //Определение свойств ProjectInstaller
            //
            this.srvServiceProcessInstaller.Account = ServiceAccount.LocalService;
            this.srvServiceProcessInstaller.Password = null;
            this.srvServiceProcessInstaller.Username = null;
            this.srvServiceInstaller.Description = "Serviço para gerenciamento de coletores integrados com o processo industrial.";
            this.srvServiceInstaller.DisplayName = "Bradabex - Gerenciador Industrial";
            this.srvServiceInstaller.ServiceName = "BradabexGerenciadorIndustrial";
            this.srvServiceInstaller.StartType = ServiceStartMode.Automatic;
            //
            //Добавление ProjectInstaller в коллекции
            this.Installers.AddRange(new System.Configuration.Install.Installer[] {
            this.srvServiceProcessInstaller,
            this.srvServiceInstaller});
        }

        /// <summary>Конструктор класса</summary>
        public ProjectInstaller()
        {
            // Must run in the constructor so that Installers already holds both installers before
            // the install framework uses this object.
            InitializeComponent();
        }
    }
}
