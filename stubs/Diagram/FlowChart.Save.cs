// Stand-in for the commercial diagram control that the samples call, written from their calls.
// FlowChart: saving, loading and the clipboard (the format is described in Persist.cs).
using System;
using System.Collections.Generic;
using System.IO;

namespace MindFusion.FlowChartX
{
	public partial class FlowChart
	{
		/// <summary>Saves the diagram; pictures are written only when savePictures is true.</summary>
		public void SaveToFile(string path, bool savePictures) { File.WriteAllText(path, SaveToString(savePictures)); }

		/// <summary>Replaces the diagram with a saved one; throws FileLoadException when the file holds none.</summary>
		public void LoadFromFile(string path) { new Persist(this).Load(File.ReadAllText(path), path); }

		public string SaveToString(bool savePictures)
		{
			string s = new Persist(this) { Pictures = savePictures }.Save(true, objects);
			Dirty = false;
			return s;
		}

		public void LoadFromString(string s) { new Persist(this).Load(s, null); }

		/// <summary>Copies the selected objects (and the arrows between copied nodes); persistent keeps them after the program ends.</summary>
		public bool CopyToClipboard(bool persistent) { return Persist.Copy(this, persistent); }

		public bool CutToClipboard(bool persistent)
		{
			if (!Persist.Copy(this, persistent)) return false;
			foreach (ChartObject o in new List<ChartObject>(selection.Objects)) DeleteObject(o);
			return true;
		}

		public bool PasteFromClipboard(float dx, float dy) { return PasteFromClipboard(dx, dy, false); }

		/// <summary>Adds copies of the clipboard's objects moved by dx, dy, selects them and raises BoxPasted for each box.
		/// With unconnectedArrows, copied arrows whose other end was not copied are pasted too, joined to that node
		/// when it is still on this chart.</summary>
		public bool PasteFromClipboard(float dx, float dy, bool unconnectedArrows) { return Persist.Paste(this, dx, dy, unconnectedArrows); }
	}
}
