using System;
using System.IO;
using System.Xml;
using System.Text;
using System.Collections;
using System.Windows.Forms;

namespace SWDesigner
{
	/// <summary>
	/// Changed event handler used when the diagram or project have been changed
	/// </summary>
	public delegate void ChangedEvent(object sender, EventArgs e);

	/// <summary>
	/// Project
	/// </summary>
	public class Project
	{
		private bool _modified;
		private string _folder;
		private string _title;
		private ArrayList _diagrams; // diagrams (of class Diagram)
		// files to delete when saving the project
		private ArrayList _filesToDelete;

		/// <summary>
		/// Create a new project object
		/// </summary>
		public Project()
		{
			_diagrams = new ArrayList();
			_filesToDelete = new ArrayList();
		}

		/// <summary>
		/// Reserve a new project folder, actual creation is delayed until saving the project
		/// </summary>
		public bool Create(string folder, string title)
		{
			_folder = folder;
			_title = title;
			// Set so the first Save writes the folder and files even with no diagrams.
			_modified = true;
			return true;
		}

		/// <summary>
		/// Save the project, if it has been modified
		/// </summary>
		public bool Save()
		{
			if(_modified == false)
				return true;

			// make sure project folder exists
			if(Directory.Exists(_folder) == false)
				Directory.CreateDirectory(_folder);

			// delete obsolete diagram files
			foreach(string id in _filesToDelete)
			{
				// Queued deletions run before diagrams are written. A removed Id may be reused by
				// a new diagram, and this order keeps the new file. File.Delete ignores missing
				// files.
				File.Delete(_folder+id+".cdg");
			}
			_filesToDelete.Clear();

			// save project file
			XmlWriter writer = new XmlTextWriter(_folder + "Project.cdp", Encoding.Default);
			try
			{
				writer.WriteStartDocument(true);
			
				writer.WriteStartElement("Project");
			
				// Layout: <Project Version="1"><Diagrams Count="n"><Diagram
				// Id="..."/>...</Diagrams></Project>.
				writer.WriteAttributeString("Version", FileFormatVersion.ToString());
				SaveDiagrams(writer);

				writer.WriteEndElement();

				writer.WriteEndDocument();
			}
			finally
			{
				writer.Close();
			}
			
			_modified = false;
			return true;
		}

		/// <summary>
		/// Save individual diagrams in the project folder
		/// </summary>
		private bool SaveDiagrams(XmlWriter writer)
		{
			writer.WriteStartElement("Diagrams");
			writer.WriteAttributeString("Count", _diagrams.Count.ToString());
			foreach(Diagram d in _diagrams)
			{
				writer.WriteStartElement("Diagram");
				writer.WriteAttributeString("Id", d.Id);
				// Every diagram's .cdg file is rewritten on each save, not only changed ones.
				d.Save(_folder);
				writer.WriteEndElement();
			}
			writer.WriteEndElement();
			return true;
		}

		/// <summary>
		/// Load the project from the given folder
		/// </summary>
		public bool Load(string folder)
		{
			string filename;

			// Folder must end with a separator; file names are appended to it directly.
			_folder = folder;

			// load project file
			filename = _folder + "Project.cdp";
			if(File.Exists(filename) == false)
				return false;

			_filesToDelete.Clear();
			XmlTextReader reader = new XmlTextReader(filename);
			reader.XmlResolver = null;
			try
			{
				while(reader.Read())
				{
					if(reader.NodeType == XmlNodeType.XmlDeclaration)
						continue;
					switch(reader.Name)
					{
						case "Diagrams":
							LoadDiagrams(reader);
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
		/// Load diagrams in the project folder
		/// </summary>
		private bool LoadDiagrams(XmlReader reader)
		{
			int diagCnt = 0;
			// Count must be present and an integer, or int.Parse throws.
			int count = int.Parse(reader.GetAttribute("Count"));
			int depth = reader.Depth;
			_diagrams.Clear();
			// With no children the writer emits <Diagrams Count="0" /> with no end tag, so the
			// depth loop below would never find its exit.
			if(count == 0)
				return true;

			do
			{
				reader.Read();
				if(reader.Name == "Diagram")
				{
					Diagram d = new Diagram("", reader.GetAttribute("Id"));
					d.Changed += new ChangedEvent(DiagramChanged);
					d.Load(_folder);
					_diagrams.Add(d);
					diagCnt++;
				} // if
			}while(depth != reader.Depth);
			
			// False when the file listed a different number of Diagram entries than Count.
			return count == diagCnt;
		}

		/// <summary>
		/// Add a diagram in the project
		/// </summary>
		public void AddDiagram(Diagram diagram)
		{
			_diagrams.Add(diagram);
			diagram.Changed += new ChangedEvent(DiagramChanged);
			_modified = true;
		}

		public void DiagramChanged(object sender, EventArgs e)
		{
			_modified = true;
		}

		/// <summary>
		/// Remove a diagram from the project
		/// </summary>
		public void RemoveDiagram(Diagram diagram)
		{
			_diagrams.Remove(diagram);
			// The Id is kept so Save can delete its file later.
			_filesToDelete.Add(diagram.Id);
			_modified = true;
		}

		/// <summary>
		/// true if the project has been modified and needs to be saved
		/// </summary>
		public bool IsModified
		{
			get{return(_modified);}
		}

		/// <summary>
		/// project title
		/// </summary>
		public string Title
		{
			get{return(_title);}
			set{
				_title = value;
				_modified = true;
			}
		}

		/// <summary>
		/// Return array with diagrams (Diagram class)
		/// </summary>
		public Diagram[] Diagrams
		{
			get
			{
				// A fresh array on each call. Changing it leaves the project's list untouched, but
				// the Diagram objects are shared.
				Diagram[] ret = new Diagram[_diagrams.Count];
				for(int i = 0; i < _diagrams.Count; i++)
					ret[i] = (Diagram)_diagrams[i];
				return(ret);
			}
		}

		/// <summary>
		/// file format version
		/// </summary>
		public static int FileFormatVersion
		{
			get{ return(1);}
		}

	}
}
