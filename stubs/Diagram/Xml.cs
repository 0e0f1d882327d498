// Stand-in for the commercial diagram control that the samples call, written from their calls.
// Writing and reading diagrams as XML.
using System;

namespace MindFusion.FlowChartX.Xml
{
	public delegate void SerializeTagEvent(object sender, SerializeTagArgs e);

	/// <summary>Asks for (writing) or gives (reading) the string form of an object's Tag.</summary>
	public class SerializeTagArgs : EventArgs
	{
		internal SerializeTagArgs(object obj, object tag, string representation) { Object = obj; Tag = tag; Representation = representation; }
		/// <summary>The object whose tag is written or read: a ChartObject, Group or AnchorPoint.</summary>
		public object Object { get; }
		public object Tag { get; set; }
		/// <summary>The tag's string form; "" means none.</summary>
		public string Representation { get; set; }
	}

	public class XmlOptions
	{
		public bool WriteImages { get; set; } = true;
	}

	public class XmlWriter
	{
		private readonly FlowChart fc;
		public XmlWriter(FlowChart chart) { fc = chart; }
		public XmlOptions Options { get; } = new XmlOptions();
		public event SerializeTagEvent SerializeTag;
		public void Write(string path)
		{
			System.IO.File.WriteAllText(path, new Persist(fc) { Pictures = Options.WriteImages, TagEvent = SerializeTag, TagSender = this }.Save(true, fc.Objects));
		}
	}

	public class XmlReader
	{
		private readonly FlowChart fc;
		public XmlReader(FlowChart chart) { fc = chart; }
		public event SerializeTagEvent DeserializeTag;
		public void Read(string path) { new Persist(fc) { TagEvent = DeserializeTag, TagSender = this }.Load(System.IO.File.ReadAllText(path), path); }
	}
}
