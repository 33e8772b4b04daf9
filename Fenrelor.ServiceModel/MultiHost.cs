using System.ServiceModel;

namespace Fenrelor.ServiceModel
{
	/// <summary>
	/// Holds the service hosts that the configuration hands it, so that they start together.
	/// </summary>
	public class MultiHost
	{
		public ServiceHost[] ServiceHosts
		{
			get; set;
		}

		public void StartServices()
		{
			foreach (ServiceHost serviceHost in ServiceHosts)
			{
				serviceHost.Open();
			}
		}
	}
}
