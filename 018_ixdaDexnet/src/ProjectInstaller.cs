namespace ixdaDex.net
{
	using System.ComponentModel;
	using System.Configuration.Install;
	using System.ServiceProcess;
	
	public partial class ProjectInstaller
	{
		/// <summary>
		/// Without InitializeComponent no installers are added, so installing registers nothing.
		/// </summary>
		public ProjectInstaller()
		{
			
			//This call is required by the Designer.
			InitializeComponent();
			
		}
	}
	
}
