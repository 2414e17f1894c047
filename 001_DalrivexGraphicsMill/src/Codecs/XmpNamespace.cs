using System.Collections.Generic;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// An XMP schema: its prefix with the colon ("dc:") and its URI. Every namespace that XMP data
	/// declares is registered by its prefix.
	/// </summary>
	public class XmpNamespace
	{
		private static readonly Dictionary<string, XmpNamespace> s_pNamespaces = new Dictionary<string, XmpNamespace>();

		private readonly string m_strPrefix;
		private readonly string m_strUri;

		private XmpNamespace(string prefix, string uri)
		{
			m_strPrefix = prefix;
			m_strUri = uri;
		}

		public string Prefix
		{
			get
			{
				return m_strPrefix;
			}
		}

		public string Uri
		{
			get
			{
				return m_strUri;
			}
		}

		/// <summary>
		/// The namespace registered under the prefix ("dc:"), or null.
		/// </summary>
		public static XmpNamespace GetNamespaceByPrefix(string prefix)
		{
			XmpNamespace result;
			lock (s_pNamespaces)
				return s_pNamespaces.TryGetValue(prefix, out result) ? result : null;
		}

		/// <summary>
		/// Registers a prefix (without the colon) for a URI; a prefix keeps its first URI.
		/// </summary>
		internal static XmpNamespace _Register(string prefix, string uri)
		{
			lock (s_pNamespaces)
			{
				XmpNamespace result;
				if (!s_pNamespaces.TryGetValue(prefix + ":", out result))
					s_pNamespaces.Add(prefix + ":", result = new XmpNamespace(prefix + ":", uri));
				return result;
			}
		}
	}
}
