/*
 * Parses an XMP packet into properties keyed "prefix:name", keeping the order in which keys first
 * appeared, and builds a packet back from them. The constructor walks the rdf:Description elements
 * under rdf:RDF, registering each namespace prefix through XmpNode._Key and parsing each value
 * with XmpNode._Parse. Set keeps the key list and the node dictionary in step. Save declares the
 * registered namespaces again while serializing the nodes in key order.
 */
using System;
using System.Collections.Generic;
using System.Xml.Linq;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// XMP metadata: the properties of an XMP packet (RDF/XML) by key "prefix:name", each a value,
	/// an array, a structure or a localized text. Save gives the packet back.
	/// </summary>
	public class XmpData : IDisposable
	{
		private static readonly XNamespace s_pMeta = "adobe:ns:meta/";

		private readonly List<string> m_pKeys = new List<string>();
		private readonly Dictionary<string, XmpNode> m_pItems = new Dictionary<string, XmpNode>();

		public XmpData(string xmp)
		{
			if (xmp == null)
				throw new ArgumentNullException("xmp");
			XDocument document;
			try
			{
				// Surrounding NULs and whitespace are trimmed before parsing; malformed XML
				// becomes MediaCorruptedException.
				document = XDocument.Parse(xmp.Trim('\0', ' ', '\r', '\n', '\t'));
			}
			catch (System.Xml.XmlException e)
			{
				throw new MediaCorruptedException(e);
			}
			foreach (XElement description in document.Descendants(XmpNode.Rdf + "Description"))
			{
				// Descendants also finds Descriptions nested inside structure values, so only
				// those directly under rdf:RDF are read as top-level properties.
				if (description.Parent == null || description.Parent.Name != XmpNode.Rdf + "RDF")
					continue;
				foreach (XAttribute attribute in description.Attributes())
					if (XmpStructNode._IsField(attribute))
						Set(XmpNode._Key(attribute.Name, description), new XmpValueNode(attribute.Value));
				foreach (XElement property in description.Elements())
					Set(XmpNode._Key(property.Name, property), XmpNode._Parse(property));
			}
		}

		/// <summary>
		/// A repeated key replaces the node but keeps its first position in m_pKeys.
		/// </summary>
		private void Set(string key, XmpNode node)
		{
			if (!m_pItems.ContainsKey(key))
				m_pKeys.Add(key);
			m_pItems[key] = node;
		}

		public XmpNode this[string key]
		{
			get
			{
				return m_pItems[key];
			}
		}

		/// <summary>
		/// The namespaces of the properties.
		/// </summary>
		public XmpNamespace[] Namespaces
		{
			get
			{
				List<XmpNamespace> namespaces = new List<XmpNamespace>();
				foreach (string key in m_pKeys)
				{
					XmpNamespace ns = XmpNamespace.GetNamespaceByPrefix(key.Substring(0, key.IndexOf(':') + 1));
					if (!namespaces.Contains(ns))
						namespaces.Add(ns);
				}
				return namespaces.ToArray();
			}
		}

		/// <summary>
		/// The keys of the properties of the namespace.
		/// </summary>
		public string[] FindKeysByNamespace(XmpNamespace ns)
		{
			if (ns == null)
				throw new ArgumentNullException("ns");
			// The prefix includes the colon, so "dc:" matches "dc:title" but not "dcx:title"; the
			// comparison is ordinal.
			return m_pKeys.FindAll(delegate(string key) { return key.StartsWith(ns.Prefix, StringComparison.Ordinal); }).ToArray();
		}

		public void Remove(string key)
		{
			m_pKeys.Remove(key);
			m_pItems.Remove(key);
		}

		/// <summary>
		/// The properties as an XMP packet.
		/// </summary>
		public string Save()
		{
			// All properties go into one Description with an empty rdf:about, and each key's
			// namespace is declared on it.
			XElement description = new XElement(XmpNode.Rdf + "Description", new XAttribute(XmpNode.Rdf + "about", ""));
			foreach (string key in m_pKeys)
			{
				XmpNode._Declare(description, key);
				description.Add(m_pItems[key]._ToXml(XmpNode._Name(key)));
			}
			XElement meta = new XElement(s_pMeta + "xmpmeta", new XAttribute(XNamespace.Xmlns + "x", s_pMeta),
				new XElement(XmpNode.Rdf + "RDF", new XAttribute(XNamespace.Xmlns + "rdf", XmpNode.Rdf), description));
			return "<?xpacket begin=\"\uFEFF\" id=\"W5M0MpCehiHzreSzNTczkc9d\"?>" + meta.ToString(SaveOptions.DisableFormatting) + "<?xpacket end=\"w\"?>";
		}

		public void Dispose()
		{
			m_pKeys.Clear();
			m_pItems.Clear();
		}
	}
}
