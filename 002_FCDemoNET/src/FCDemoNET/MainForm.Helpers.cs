/*
 * Helper methods of the main form that build a box-and-arrow chart from a directory tree, turn
 * object tags into a "type;value" string and back, write and read an optional image with a flag
 * and length prefix, and point the property grid at the current selection. SerializeTag and
 * DeserializeTag must agree on the string format, and SaveImage and LoadImage on the stream
 * layout.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.IO;
using System.Xml;

using MindFusion.FlowChartX;
using MindFusion.FlowChartX.Xml;

namespace FCDemoNET
{
	public partial class MainForm : System.Windows.Forms.Form 
	{
		/// <summary>
		/// Adds a box for info, links it to parent, and recurses until level reaches zero, so level
		/// 2 gives the directory and its direct children only.
		/// </summary>
		private void EnumDirectoryInfo( DirectoryInfo info, Box parent, int level )
		{
			if (level <= 0)
				return;
			Box box = _flowChart.CreateBox( 0, 0, 2, 2 );
			box.ToolTip = info.Name;
			if (parent == null)
				box.FillColor = Color.Green;
			else
				box.FillColor = Color.DarkSalmon;
			if (parent != null)
				_flowChart.CreateArrow( parent, box );
			// At most 100 subdirectories are visited per directory, since the 101st makes n
			// negative and ends this call. Directories marked System get a box but are not
			// descended into.
			int n = 100;
			if ((info.Attributes & FileAttributes.System) == 0)
				foreach (DirectoryInfo dir in info.GetDirectories())
				{
					n--;
					if (n < 0)
						return;
					EnumDirectoryInfo( dir, box, level-1 );
				}
		}

		private void SerializeTag(object sender, SerializeTagArgs e)
		{
			// Anchor points keep no tag here, so they serialize as the empty string. For example,
			// an int tag 42 becomes "System.Int32;42".
			object tag = null;
			if (e.Object is Group)
				tag = ((Group)e.Object).Tag;
			else if (!(e.Object is AnchorPoint))
				tag = ((ChartObject)e.Object).Tag;
			e.Representation = "";
			if (tag != null)
			{
				e.Representation = tag.GetType().ToString();
				e.Representation += ";";
				e.Representation += tag.ToString();
			}
		}

		private void DeserializeTag(object sender, SerializeTagArgs e)
		{
			// A representation without ';' leaves the tag unchanged. Only string and int are
			// rebuilt, and any other type name sets the tag to null.
			int d = e.Representation.IndexOf(";");
			if (d == -1)
				return;
			string typeName = e.Representation.Substring( 0, d );
			string valueString = e.Representation.Substring( d+1 );
			Type type = Type.GetType( typeName );
			object value = null;
			if (type == typeof(string))
				value = valueString;
			else if (type == typeof(int))
				value = XmlConvert.ToInt32( valueString );
			if (e.Object is Group)
				((Group)e.Object).Tag = value;
			else
				((ChartObject)e.Object).Tag = value;
		}

		/// <summary>
		/// Writes 0 for no image, or 1 followed by the byte length and the bytes of the image saved
		/// to a temporary file, which is then deleted.
		/// </summary>
		private void SaveImage( Stream stream, Image image )
		{
			BinaryWriter binWriter = new BinaryWriter( stream );
			if (image == null)
			{
				binWriter.Write( 0 );
				return;
			}
			binWriter.Write( 1 );
			string tempFile = System.IO.Path.GetTempFileName();
			image.Save( tempFile );
			FileStream fileStream = File.OpenRead( tempFile );
			BinaryReader binReader = new BinaryReader( fileStream );
			byte[] data = binReader.ReadBytes( (int)fileStream.Length );
			binWriter.Write( (int)fileStream.Length );
			binWriter.Write( data );
			binReader.Close();
			fileStream.Close();
			File.Delete( tempFile );
		}

		private Image LoadImage( Stream stream )
		{
			BinaryReader binReader = new BinaryReader( stream );
			int code = binReader.ReadInt32();
			// Any flag other than 1 yields null.
			if (code == 1)
			{
				int length = binReader.ReadInt32();
				byte[] data = binReader.ReadBytes( length );
				MemoryStream memoryStream = new MemoryStream( data );
				return Image.FromStream( memoryStream );
			}
			return null;
		}

		private void UpdateSelectedObject()
		{
			// Shows every selected object when there is a selection, otherwise the active object,
			// and the chart itself when nothing is active.
			if (_flowChart.ActiveObject != null)
			{
				if (_flowChart.Selection.Objects.Count == 0)
					_propertyGrid.SelectedObject = _flowChart.ActiveObject;
				else
				{
					object[] selection = new object[_flowChart.Selection.Objects.Count];
					for (int i = 0; i < selection.Length; i++)
						selection[i] = _flowChart.Selection.Objects[i];
					_propertyGrid.SelectedObjects = selection;
				}
			}
			else
				_propertyGrid.SelectedObject = _flowChart;
		}
	}
}
