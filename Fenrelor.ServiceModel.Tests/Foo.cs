/*
 * Defines a WCF service contract with one operation, implemented by returning the constant string
 * "Foo".
 */
using System.ServiceModel;

namespace Fenrelor.ServiceModel.Tests
{
	[ServiceContract ]
	public interface IFoo
	{
		[OperationContract]
		string SayFoo();
	}

	public class Foo : IFoo
	{
		#region IFoo Members

		public string SayFoo()
		{
			return "Foo";
		}

		#endregion
	}
}
