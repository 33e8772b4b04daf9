/*
 * Tests that the Spring context from ContextRegistry builds a WCF ServiceHost for TextService, and
 * that an undefined object name raises an exception rather than yielding null.
 */
using System;
using System.ServiceModel;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Spring.Objects;
using Spring.Objects.Factory;
using Spring.Context;
using Spring.Context.Support;

namespace Fenrelor.ServiceModel.Tests
{
	[TestClass ]
	public class ServiceHostTest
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
		public void ServiceHostConstructorTest()
		{
			IApplicationContext context = ContextRegistry.GetContext();
			ServiceHost serviceHost = context.GetObject("textServiceHost") as ServiceHost;
			Assert.IsNotNull(serviceHost);
			// Description.ServiceType is the service class the host was built for, so this checks
			// the configured type, not just that an object exists.
			Assert.IsTrue(serviceHost.Description.ServiceType.Equals(typeof(TextService)));
		}

		[TestMethod ]
		[ExpectedException(typeof(NoSuchObjectDefinitionException))]
		public void NonExistingServiceHostTest()
		{
			IApplicationContext context = ContextRegistry.GetContext();
			// The test passes only if GetObject throws NoSuchObjectDefinitionException; a null
			// result would fail it.
			ServiceHost serviceHost = context.GetObject("nonExistingServiceHost") as ServiceHost;
		}
	}
}
