using System;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Spring.Context.Support;
using Spring.Context;
using Spring.Objects.Factory;
using System.ServiceModel;

namespace Fenrelor.ServiceModel.Tests
{
	[TestClass ]
	public class MultiHostTest
	{
		#region Additional test attributes

		private TestContext testContextInstance;

		/// <summary>
		///Gets or sets the test context which provides
		///information about and functionality for the current test run.
		///</summary>
		public TestContext TestContext
		{
			get
			{
				return testContextInstance;
			}
			set
			{
				testContextInstance = value;
			}
		}


		#endregion

		[TestMethod ]
		public void StartServicesTest()
		{
			IApplicationContext context = ContextRegistry.GetContext();
			MultiHost multiHost = context.GetObject("multiHost") as MultiHost;
			// Hosts must be listening before the proxy call, or the call fails with no endpoint to
			// reach.
			multiHost.StartServices();
			// The proxy comes from configuration and calls the service over WCF rather than in
			// process.
			ITextService textService = context.GetObject("textServiceProxy") as ITextService;
			// Proves the round trip: "hola" goes out and "HOLA" comes back through the host.
			Assert.AreEqual("HOLA", textService.ToUpper("hola"));
			// The second host answers too, each contract at its own address.
			IFoo foo = context.GetObject("fooServiceProxy") as IFoo;
			Assert.AreEqual("Foo", foo.SayFoo());
		}
	}
}
