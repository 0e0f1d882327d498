// Stand-in for the commercial diagram control that the samples call, written from their calls.
// FlowChart: saving, loading and the clipboard.
using System;

namespace MindFusion.FlowChartX
{
	public partial class FlowChart
	{
		public void SaveToFile(string path, bool savePictures) { }
		public void LoadFromFile(string path) { }
		public string SaveToString(bool savePictures) { return ""; }
		public void LoadFromString(string s) { }
		public bool CopyToClipboard(bool persistent) { return false; }
		public bool CutToClipboard(bool persistent) { return false; }
		public bool PasteFromClipboard(float dx, float dy) { return PasteFromClipboard(dx, dy, false); }
		public bool PasteFromClipboard(float dx, float dy, bool unconnectedArrows) { return false; }
	}
}
