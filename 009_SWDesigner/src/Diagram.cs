using System;
using System.IO;
using System.Xml;
using System.Text;

namespace SWDesigner
{
	/// <summary>
	/// Class representing a single diagram within a project
	/// </summary>
	public class Diagram
	{
		private string _name;
		private string _diagData;
		/// <summary>
		/// Fixed at construction with no setter, since it names the &lt;id&gt;.cdg file in the
		/// project folder.
		/// </summary>
		private string _id;

		/// <summary>
		/// Create a diagram object
		/// </summary>
		/// <param name="name">diagram display name</param>
		/// <param name="uniqueName">diagram unique id</param>
		public Diagram(string name, string uniqueName)
		{
			_name = name;
			_diagData = "";
			_id = uniqueName;
		}

		/// <summary>
		/// Save the object in the given folder
		/// </summary>
		/// <param name="folder">destination folder</param>
		public bool Save(string folder)
		{
			// Overwrites <folder><id>.cdg. Folder must end with a separator. Encoding.Default is
			// the system ANSI code page.
			XmlWriter writer = new XmlTextWriter(folder + _id + ".cdg", Encoding.Default);
			try
			{
				writer.WriteStartDocument(true);
			
				writer.WriteStartElement("Diagram");

				writer.WriteElementString("Name", _name);
				writer.WriteElementString("Image", _diagData);
			
				writer.WriteEndElement();
				writer.WriteEndDocument();
			}
			finally
			{
				writer.Close();
			}
			return true;
		}

		/// <summary>
		/// Load the class from the given folder
		/// </summary>
		/// <param name="folder">source folder</param>
		public bool Load(string folder)
		{
			string filename = folder + _id + ".cdg";
			if(File.Exists(filename) == false)
			{
				// A missing file leaves Name and Data as the constructor set them.
				return false;
			}

			XmlTextReader reader = new XmlTextReader(filename);
			// A null resolver stops the reader from fetching any external resource the file refers
			// to.
			reader.XmlResolver = null;
			try
			{
				while(reader.Read())
				{
					switch(reader.Name)
					{
						case "Name":
							// An empty name is written as <Name />, which has no text node or end tag
							// to step over.
							if(reader.IsEmptyElement)
								break;
							// Steps onto the element's text node for the value, then onto the end tag.
							reader.Read();
							// Fields are set directly rather than through the properties, so loading
							// raises no Changed event.
							_name = reader.Value;
							reader.Read();
							break;

						case "Image":
							reader.Read();
							_diagData = reader.Value;
							reader.Read();
							break;
					}
				}
			}
			finally
			{
				reader.Close();
			}
			return true;
		}

		/// <summary>
		/// Diagram display name
		/// </summary>
		public string Name
		{
			get{return(_name);}
			set{
				_name = value; 
				// Raised even when the new value equals the old one.
				if(Changed != null)
					Changed(this, new EventArgs());
			}
		}

		/// <summary>
		/// Diagram data
		/// </summary>
		public string Data
		{
			get{return(_diagData);}
			set{
				_diagData = value; 
				if(Changed != null)
					Changed(this, new EventArgs());
			}
		}

		/// <summary>
		/// Diagram unique id
		/// </summary>
		public string Id
		{
			get{return(_id);}
		}

		/// <summary>
		/// Event that is fired whenever any diagram property has been changed
		/// </summary>
		public event ChangedEvent Changed;
	}
}
