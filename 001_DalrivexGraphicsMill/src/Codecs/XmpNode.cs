/*
 * Models XMP property values as a tree of nodes and converts between them and RDF/XML.
 * XmpNode._Parse picks a node type for an element, and the array and structure constructors call
 * it again for each item or field, so nested values are parsed recursively. _Key turns element and
 * attribute names into "prefix:name" keys while registering the namespace. When each node's _ToXml
 * rebuilds elements, _Name and _Declare resolve those keys back through the registry.
 */
using System.Collections.Generic;
using System.Xml.Linq;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// Simple and Structure are other names with the same values as SimpleValue and Struct, so they
	/// compare equal to what NodeType returns.
	/// </summary>
	public enum XmpNodeType
	{
		SimpleValue,
		OrderedArray,
		UnorderedArray,
		AlternativeArray,
		Struct,
		LocalizedText,

		Simple = SimpleValue,
		Structure = Struct,
	}

	/// <summary>
	/// The value of an XMP property, an array item or a structure field.
	/// </summary>
	public abstract class XmpNode
	{
		internal static readonly XNamespace Rdf = "http://www.w3.org/1999/02/22-rdf-syntax-ns#";

		public abstract XmpNodeType NodeType
		{
			get;
		}

		/// <summary>
		/// The value as an RDF property element of the name.
		/// </summary>
		internal abstract XElement _ToXml(XName name);

		/// <summary>
		/// The name of a key "prefix:name", through the registered namespaces.
		/// </summary>
		internal static XName _Name(string key)
		{
			// For "dc:title" the prefix looked up is "dc:" and the local name is "title"; an
			// unregistered prefix gives a name with no namespace.
			int colon = key.IndexOf(':');
			XmpNamespace ns = XmpNamespace.GetNamespaceByPrefix(key.Substring(0, colon + 1));
			return XNamespace.Get(ns == null ? "" : ns.Uri) + key.Substring(colon + 1);
		}

		/// <summary>
		/// Declares on the element the namespace of a key "prefix:name".
		/// </summary>
		internal static void _Declare(XElement element, string key)
		{
			string prefix = key.Substring(0, key.IndexOf(':'));
			XmpNamespace ns = XmpNamespace.GetNamespaceByPrefix(prefix + ":");
			// The xmlns attribute is added once per element, and only for registered prefixes.
			if (ns != null && element.Attribute(XNamespace.Xmlns + prefix) == null)
				element.Add(new XAttribute(XNamespace.Xmlns + prefix, ns.Uri));
		}

		/// <summary>
		/// The key "prefix:name" of an element or attribute name, registering its namespace.
		/// </summary>
		internal static string _Key(XName name, XElement scope)
		{
			// The prefix comes from the declarations in scope at that element; a namespace with
			// none in scope gets "ns".
			string prefix = scope.GetPrefixOfNamespace(name.Namespace) ?? "ns";
			XmpNamespace._Register(prefix, name.NamespaceName);
			return prefix + ":" + name.LocalName;
		}

		/// <summary>
		/// The value of an RDF property element (or array item).
		/// </summary>
		internal static XmpNode _Parse(XElement element)
		{
			// Checks run in order: an rdf:resource attribute, then parseType="Resource", then an
			// element with no child, then arrays, then any other child.
			XAttribute resource = element.Attribute(Rdf + "resource");
			if (resource != null)
				return new XmpValueNode(resource.Value);
			// Only the first child element is examined; later siblings do not change the chosen
			// type.
			XElement inner = null;
			foreach (XElement child in element.Elements())
			{
				inner = child;
				break;
			}
			if ((string)element.Attribute(Rdf + "parseType") == "Resource")
				return new XmpStructNode(element);
			// A childless element with field attributes is a structure; otherwise its text is the
			// value.
			if (inner == null)
				return XmpStructNode._HasFields(element) ? (XmpNode)new XmpStructNode(element) : new XmpValueNode(element.Value);
			if (inner.Name == Rdf + "Seq" || inner.Name == Rdf + "Bag" || inner.Name == Rdf + "Alt")
			{
				// An Alt is localized text only when every rdf:li has xml:lang; an Alt with no
				// items counts as localized.
				bool localized = inner.Name == Rdf + "Alt";
				foreach (XElement item in inner.Elements(Rdf + "li"))
					localized &= item.Attribute(XNamespace.Xml + "lang") != null;
				return localized ? (XmpNode)new XmpLocalizedTextNode(inner) : new XmpArrayNode(inner);
			}
			// A nested rdf:Description supplies the fields; any other child means the element
			// itself holds them.
			return new XmpStructNode(inner.Name == Rdf + "Description" ? inner : element);
		}
	}

	public class XmpValueNode : XmpNode
	{
		private readonly string m_strValue;

		internal XmpValueNode(string value)
		{
			m_strValue = value;
		}

		public override XmpNodeType NodeType
		{
			get
			{
				return XmpNodeType.SimpleValue;
			}
		}

		public string Value
		{
			get
			{
				return m_strValue;
			}
		}

		internal override XElement _ToXml(XName name)
		{
			return new XElement(name, m_strValue);
		}
	}

	/// <summary>
	/// An ordered (rdf:Seq), unordered (rdf:Bag) or alternative (rdf:Alt) array.
	/// </summary>
	public class XmpArrayNode : XmpNode
	{
		private readonly XmpNodeType m_enuType;
		private readonly List<XmpNode> m_pItems = new List<XmpNode>();

		internal XmpArrayNode(XElement array)
		{
			// Any name other than Seq or Bag is taken as Alt.
			m_enuType = array.Name.LocalName == "Seq" ? XmpNodeType.OrderedArray : array.Name.LocalName == "Bag" ? XmpNodeType.UnorderedArray : XmpNodeType.AlternativeArray;
			foreach (XElement item in array.Elements(Rdf + "li"))
				m_pItems.Add(_Parse(item));
		}

		public override XmpNodeType NodeType
		{
			get
			{
				return m_enuType;
			}
		}

		public int Count
		{
			get
			{
				return m_pItems.Count;
			}
		}

		public XmpNode this[int index]
		{
			get
			{
				return m_pItems[index];
			}
		}

		internal override XElement _ToXml(XName name)
		{
			// Items are written as rdf:li in stored order, each through its own _ToXml.
			string kind = m_enuType == XmpNodeType.OrderedArray ? "Seq" : m_enuType == XmpNodeType.UnorderedArray ? "Bag" : "Alt";
			XElement array = new XElement(Rdf + kind);
			foreach (XmpNode item in m_pItems)
				array.Add(item._ToXml(Rdf + "li"));
			return new XElement(name, array);
		}
	}

	/// <summary>
	/// A structure: fields by key "prefix:name".
	/// </summary>
	public class XmpStructNode : XmpNode
	{
		private readonly Dictionary<string, XmpNode> m_pFields = new Dictionary<string, XmpNode>();

		internal XmpStructNode(XElement element)
		{
			// A key repeated within one structure keeps the last value.
			foreach (XAttribute attribute in element.Attributes())
				if (_IsField(attribute))
					m_pFields[_Key(attribute.Name, element)] = new XmpValueNode(attribute.Value);
			foreach (XElement field in element.Elements())
				m_pFields[_Key(field.Name, field)] = _Parse(field);
		}

		internal static bool _IsField(XAttribute attribute)
		{
			// Namespace declarations and attributes in the RDF namespace, the xml namespace or no
			// namespace are not fields.
			return !attribute.IsNamespaceDeclaration && attribute.Name.Namespace != Rdf && attribute.Name.Namespace != XNamespace.Xml && attribute.Name.Namespace != XNamespace.None;
		}

		internal static bool _HasFields(XElement element)
		{
			foreach (XAttribute attribute in element.Attributes())
				if (_IsField(attribute))
					return true;
			return false;
		}

		public override XmpNodeType NodeType
		{
			get
			{
				return XmpNodeType.Struct;
			}
		}

		public ICollection<string> Keys
		{
			get
			{
				return m_pFields.Keys;
			}
		}

		public XmpNode this[string key]
		{
			get
			{
				return m_pFields[key];
			}
		}

		internal override XElement _ToXml(XName name)
		{
			// Written back with parseType="Resource", with each field's namespace declared on this
			// element.
			XElement element = new XElement(name, new XAttribute(Rdf + "parseType", "Resource"));
			foreach (KeyValuePair<string, XmpNode> field in m_pFields)
			{
				_Declare(element, field.Key);
				element.Add(field.Value._ToXml(_Name(field.Key)));
			}
			return element;
		}
	}

	/// <summary>
	/// A text in several languages (rdf:Alt of items with xml:lang): texts by language.
	/// </summary>
	public class XmpLocalizedTextNode : XmpNode
	{
		private readonly Dictionary<string, string> m_pTexts = new Dictionary<string, string>();

		internal XmpLocalizedTextNode(XElement alternatives)
		{
			// A repeated language keeps the last item's text.
			foreach (XElement item in alternatives.Elements(Rdf + "li"))
				m_pTexts[(string)item.Attribute(XNamespace.Xml + "lang")] = item.Value;
		}

		public override XmpNodeType NodeType
		{
			get
			{
				return XmpNodeType.LocalizedText;
			}
		}

		public ICollection<string> Keys
		{
			get
			{
				return m_pTexts.Keys;
			}
		}

		public string this[string language]
		{
			get
			{
				return m_pTexts[language];
			}
		}

		internal override XElement _ToXml(XName name)
		{
			XElement alternatives = new XElement(Rdf + "Alt");
			foreach (KeyValuePair<string, string> text in m_pTexts)
				alternatives.Add(new XElement(Rdf + "li", new XAttribute(XNamespace.Xml + "lang", text.Key), text.Value));
			return new XElement(name, alternatives);
		}
	}
}
