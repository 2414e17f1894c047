/*
 * One XMP packet is parsed, saved and parsed again, and the same checks run on both results.
 * Reading and writing must therefore agree on attribute properties, ordered arrays of structures
 * in both of their forms, and resource URIs.
 */
using Dalrivex.GraphicsMill.Codecs;
using Xunit;

namespace CSharpTests
{
	/// <summary>
	/// The XMP forms that 006's tree shows (structures, arrays of structures, URIs, properties as
	/// attributes), as they are read and as Save writes them back.
	/// </summary>
	public class MetadataTests
	{
		/// <summary>
		/// DocumentID is an attribute. History is a Seq with one item as a parseType Resource and
		/// one as a nested Description with an attribute. WebStatement is an rdf:resource.
		/// </summary>
		private const string Packet = "<x:xmpmeta xmlns:x='adobe:ns:meta/'><rdf:RDF xmlns:rdf='http://www.w3.org/1999/02/22-rdf-syntax-ns#'>"
			+ "<rdf:Description rdf:about='' xmlns:xmpMM='http://ns.adobe.com/xap/1.0/mm/' xmlns:stEvt='http://ns.adobe.com/xap/1.0/sType/ResourceEvent#'"
			+ " xmlns:xmpRights='http://ns.adobe.com/xap/1.0/rights/' xmpMM:DocumentID='doc-1'>"
			+ "<xmpMM:History><rdf:Seq><rdf:li rdf:parseType='Resource'><stEvt:action>saved</stEvt:action><stEvt:when>2009-01-01</stEvt:when></rdf:li>"
			+ "<rdf:li><rdf:Description stEvt:action='converted'/></rdf:li></rdf:Seq></xmpMM:History>"
			+ "<xmpRights:WebStatement rdf:resource='http://example.com/rights'/></rdf:Description></rdf:RDF></x:xmpmeta>";

		[Fact]
		public void StructuresArraysAndUrisAreReadAndSavedBack()
		{
			foreach (XmpData xmp in new[] { new XmpData(Packet), new XmpData(new XmpData(Packet).Save()) })
			{
				// Only the two top-level xmpMM properties are listed, in order. The stEvt fields
				// inside History do not appear here.
				Assert.Equal(new[] { "xmpMM:DocumentID", "xmpMM:History" }, xmp.FindKeysByNamespace(XmpNamespace.GetNamespaceByPrefix("xmpMM:")));
				Assert.Equal("doc-1", ((XmpValueNode)xmp["xmpMM:DocumentID"]).Value);
				XmpArrayNode history = (XmpArrayNode)xmp["xmpMM:History"];
				// The rdf:Seq is read as an ordered array.
				Assert.Equal(XmpNodeType.OrderedArray, history.NodeType);
				Assert.Equal(2, history.Count);
				Assert.Equal("2009-01-01", ((XmpValueNode)((XmpStructNode)history[0])["stEvt:when"]).Value);
				Assert.Equal("converted", ((XmpValueNode)((XmpStructNode)history[1])["stEvt:action"]).Value);
				// The rdf:resource comes back as a plain value holding its URI.
				Assert.Equal("http://example.com/rights", ((XmpValueNode)xmp["xmpRights:WebStatement"]).Value);
			}
		}
	}
}
