// Stand-in for Spring.NET's Spring.Core, which no package registry here serves. It holds only what
// the Fenrelor.ServiceModel tests and their App.config use: ContextRegistry reads the object
// definitions of the application's "spring/objects" configuration section and builds each object
// on first use, from constructor-args, properties and factory methods.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Configuration;
using System.Linq;
using System.Reflection;
using System.Xml;
using Spring.Objects.Factory;

namespace Spring.Objects.Factory
{
	public class NoSuchObjectDefinitionException : Exception
	{
		public NoSuchObjectDefinitionException(string name)
			: base("No object named '" + name + "' is defined.")
		{
		}
	}
}

namespace Spring.Context
{
	public interface IApplicationContext
	{
		object GetObject(string name);
	}
}

namespace Spring.Context.Support
{
	/// <summary>
	/// Hands the "spring/objects" section over as the configuration file holds it.
	/// </summary>
	public class DefaultSectionHandler : IConfigurationSectionHandler
	{
		public object Create(object parent, object configContext, XmlNode section)
		{
			return section;
		}
	}

	public static class ContextRegistry
	{
		private static IApplicationContext context;

		public static IApplicationContext GetContext()
		{
			if (context == null)
			{
				context = new ConfigurationContext((XmlElement)ConfigurationManager.GetSection("spring/objects"));
			}
			return context;
		}
	}

	/// <summary>
	/// Builds each object from its &lt;object&gt; definition when it is first asked for, and hands
	/// back that same instance afterwards.
	/// </summary>
	public class ConfigurationContext : IApplicationContext
	{
		private readonly Dictionary<string, XmlElement> definitions = new Dictionary<string, XmlElement>();
		private readonly Dictionary<string, object> objects = new Dictionary<string, object>();

		public ConfigurationContext(XmlElement section)
		{
			foreach (XmlElement definition in Children(section, "object"))
			{
				definitions[definition.GetAttribute("id")] = definition;
			}
		}

		public object GetObject(string name)
		{
			object instance;
			if (objects.TryGetValue(name, out instance))
			{
				return instance;
			}
			XmlElement definition;
			if (!definitions.TryGetValue(name, out definition))
			{
				throw new NoSuchObjectDefinitionException(name);
			}
			instance = Create(definition);
			objects[name] = instance;
			return instance;
		}

		private object Create(XmlElement definition)
		{
			if (definition.HasAttribute("factory-object"))
			{
				object factory = GetObject(definition.GetAttribute("factory-object"));
				return factory.GetType().GetMethod(definition.GetAttribute("factory-method"), Type.EmptyTypes).Invoke(factory, null);
			}
			Type type = Type.GetType(definition.GetAttribute("type"), true);
			object[] values = Children(definition, "constructor-arg").Select(Resolve).ToArray();
			object instance = null;
			foreach (ConstructorInfo constructor in type.GetConstructors())
			{
				ParameterInfo[] parameters = constructor.GetParameters();
				object[] args = new object[values.Length];
				if (parameters.Length == values.Length && Enumerable.Range(0, args.Length).All(i => TryConvert(values[i], parameters[i].ParameterType, out args[i])))
				{
					instance = constructor.Invoke(args);
					break;
				}
			}
			if (instance == null)
			{
				throw new MissingMethodException(type.FullName, "constructor for " + definition.GetAttribute("id"));
			}
			foreach (XmlElement property in Children(definition, "property"))
			{
				PropertyInfo info = type.GetProperty(property.GetAttribute("name"));
				object value;
				if (!TryConvert(Resolve(property), info.PropertyType, out value))
				{
					throw new InvalidCastException("Property " + info.Name + " of " + definition.GetAttribute("id") + " cannot take its value.");
				}
				info.SetValue(instance, value, null);
			}
			return instance;
		}

		/// <summary>
		/// A value comes back as its text, a ref as the object it names, a list as an array of its items.
		/// </summary>
		private object Resolve(XmlElement element)
		{
			switch (element.LocalName)
			{
				case "value":
					return element.InnerText;
				case "ref":
					return GetObject(element.GetAttribute("object"));
				case "list":
					return Children(element, null).Select(Resolve).ToArray();
			}
			if (element.HasAttribute("value"))
			{
				return element.GetAttribute("value");
			}
			if (element.HasAttribute("ref"))
			{
				return GetObject(element.GetAttribute("ref"));
			}
			return Resolve(Children(element, null).First());
		}

		private static bool TryConvert(object value, Type type, out object result)
		{
			result = value;
			string text = value as string;
			if (text != null)
			{
				// A value's text is only taken by a type that it can be turned into, never as a plain object.
				if (type == typeof(Type))
				{
					result = Type.GetType(text, true);
					return true;
				}
				TypeConverter converter = TypeDescriptor.GetConverter(type);
				if (!converter.CanConvertFrom(typeof(string)))
				{
					return false;
				}
				result = converter.ConvertFromInvariantString(text);
				return true;
			}
			if (type.IsInstanceOfType(value))
			{
				return true;
			}
			object[] items = value as object[];
			if (items == null || !type.IsArray)
			{
				return false;
			}
			Array array = Array.CreateInstance(type.GetElementType(), items.Length);
			for (int i = 0; i < items.Length; i++)
			{
				object item;
				if (!TryConvert(items[i], type.GetElementType(), out item))
				{
					return false;
				}
				array.SetValue(item, i);
			}
			result = array;
			return true;
		}

		private static IEnumerable<XmlElement> Children(XmlElement element, string name)
		{
			return element.ChildNodes.OfType<XmlElement>().Where(child => name == null || child.LocalName == name);
		}
	}
}
