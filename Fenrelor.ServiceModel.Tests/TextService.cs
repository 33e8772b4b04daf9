/*
 * Defines a one-operation WCF contract whose implementation upper-cases its input using the
 * current culture.
 */
using System;
using System.ServiceModel;

namespace Fenrelor.ServiceModel.Tests
{
	[ServiceContract ]
	public interface ITextService
	{
		[OperationContract ]
		string ToUpper(string text);
	}

	public class TextService : ITextService
	{
		#region ITextService Members
		public IFoo Foo
		{
			get; set;
		}

		public string ToUpper(string text)
		{
			// A null text throws NullReferenceException here.
			return text.ToUpper();
		}

		#endregion
	}
}
