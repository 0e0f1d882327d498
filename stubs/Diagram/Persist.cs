// Stand-in for the commercial diagram control that the samples call, written from their calls.
// Saving and loading diagrams, and the clipboard, in one plain XML format of the stand-in's own:
//
// <Diagram Version="1">
//   <Chart> one element per chart setting: <BoxStyle>Shape</BoxStyle> <DocExtents>0;0;210;297</DocExtents> ... </Chart>
//   <Objects> in z-order; Id is the object's place in this list
//     <Box Id="0"> one element per property (<Text>..</Text> <BoundingRect>x;y;w;h</BoundingRect> ...), then <Tag/> </Box>
//     <Table Id="1"> properties, <CellFormat/>, <Columns><Column>..</Column></Columns>, <Rows><Row>..</Row></Rows>,
//                    <Cells><Cell Column="c" Row="r"> the properties that differ from a new cell </Cell></Cells> </Table>
//     <ControlHost Id="2" ControlType="assembly-qualified type name"> properties, <Tag/>, <Data> what the
//                    ControlHostSerializing handler wrote, given back to ControlHostDeserializing </Data> </ControlHost>
//     <Arrow Id="3" Origin="0" Destination="1" OriginRow="r" DestinationRow="r"> properties (the rows only for ends on table
//                    rows), <ControlPoints>x,y x,y ...</ControlPoints> </Arrow>
//   </Objects>
//   <Groups> <Group Main="0" Visible="False"> <Tag/> <Attach Object="3" Kind="k" Index="i"/> </Group> </Groups>
// </Diagram>
//
// Values: numbers in the invariant culture; colours #AARRGGBB ("" is Color.Empty); rectangles x;y;w;h; fonts
// family;size;style;unit; text formats alignment;lineAlignment;flags;trimming;hotkeyPrefix (as numbers); pens in the
// Pen(string) form, then |brush when the pen has one; brushes Solid;#c, Linear;#c1;#c2;angle[;#c@pos...],
// Hatch;style;#fore;#back; shapes their id or outline numbers; anchor patterns TopInBottomOut or x;y;in;out;#c;mark
// per point, joined by |; pictures base64 PNG (only when pictures are saved); an empty element is null.
// Tags: <Tag Type="System.Int32">5</Tag> for strings and numbers, Type="Binary" for other [Serializable] values
// (BinaryFormatter, base64), Type="Ref" for a chart object of the same document (its Id), Type="Custom" for what an
// Xml.XmlWriter's SerializeTag handler made. Other tags are not saved.
// The clipboard holds the same format (without <Chart>) under the format name "DiagramItems"; an arrow end outside
// the copied items is written as "x" plus an index into the nodes the last copy left outside.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Runtime.Serialization.Formatters.Binary;
using System.Windows.Forms;
using System.Xml;

namespace MindFusion.FlowChartX
{
	internal class Persist
	{
		private const string ClipFormat = "DiagramItems";
		private static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

		private static readonly string[] ChartProps = { "MeasureUnit", "DocExtents", "ZoomFactor", "Font", "TextFormat",
			"ActiveMnpColor", "SelMnpColor", "AllowInplaceEdit", "AllowLinksRepeat", "AllowRefLinks", "AntiAlias",
			"ArrowBrush", "ArrowColor", "ArrowEndsMovable", "ArrowFillColor", "ArrowHead", "ArrowBase", "ArrowHeadSize",
			"ArrowPen", "ArrowSegments", "ArrowStyle", "ArrowCustomDraw", "ArrowsSplittable", "BackBrush", "Behavior",
			"BoxBrush", "BoxCustomDraw", "BoxHandlesStyle", "BoxPen", "BoxStyle", "BoxesExpandable", "CellFrameStyle",
			"DefaultControlType", "DefaultShape", "DynamicArrows", "ExteriorBrush", "HostedCtrlMouseAction", "InplaceEditFont",
			"ModificationStart", "PrpArrowStartOrnt", "RecursiveExpand", "RouteArrows", "SelectAfterCreate", "ShadowColor",
			"ShadowsStyle", "ShadowOffset", "ShowDisabledHandles", "ShowHandlesOnDrag", "ShowToolTips", "TableBrush",
			"TableCaption", "TableCaptionHeight", "TableColumnCount", "TableRowCount", "TableColumnWidth", "TablePen",
			"TableRowHeight", "TableStyle", "TablesScrollable" };
		private const string NodeProps = "BoundingRect Locked ToolTip Visible AnchorPattern EnabledHandles HandlesStyle Expanded ";
		private static readonly string[] BoxProps = (NodeProps + "Text Font TextColor TextFormat EnableStyledText " +
			"PolyTextLayout Picture PicturePos Brush Pen Shape Style Transparent CustomDraw ShadowColor").Split(' ');
		private static readonly string[] TableProps = (NodeProps + "Caption CaptionColor CaptionFormat CaptionHeight " +
			"CellFrameStyle Font TextColor Brush Pen Style Scrollable RowHeight ColumnWidth").Split(' ');
		private static readonly string[] HostProps = (NodeProps + "Pen Brush").Split(' ');
		private static readonly string[] ArrowProps = ("Locked ToolTip Visible Pen HeadPen Brush ArrowHead ArrowBase " +
			"HeadSize CustomDraw CascadeOrientation Style SegmentCount").Split(' ');
		private static readonly string[] CellProps = "Text Picture PicturePos ColumnSpan RowSpan TextColor Brush ToolTip TextFormat".Split(' ');
		private static readonly string[] ColumnProps = { "Width", "ColumnStyle" }, RowProps = { "Height", "Header", "AnchorPattern" };

		// What the last copy left outside the copied items (arrow ends), for pasting unconnected arrows.
		private static List<Node> clipOutside = new List<Node>();
		private static string clipStamp;

		private readonly FlowChart fc;
		private readonly XmlDocument doc = new XmlDocument();
		private readonly Dictionary<ChartObject, int> ids = new Dictionary<ChartObject, int>();
		private readonly List<ChartObject> read = new List<ChartObject>();
		private readonly List<KeyValuePair<object, int>> refTags = new List<KeyValuePair<object, int>>();
		private List<Node> outside;
		internal bool Pictures = true;
		internal Xml.SerializeTagEvent TagEvent;
		internal object TagSender;

		internal Persist(FlowChart chart) { fc = chart; }

		// ---- Public entry points (called by FlowChart and the Xml classes) ----------------------------

		internal string Save(bool settings, IList<ChartObject> items)
		{
			var root = Add(doc, "Diagram");
			root.SetAttribute("Version", "1");
			if (settings) WriteProps(Add(root, "Chart"), fc, ChartProps, null);
			for (int i = 0; i < items.Count; i++) ids[items[i]] = i;
			var list = Add(root, "Objects");
			foreach (ChartObject o in items) WriteObject(list, o);
			var groups = Add(root, "Groups");
			foreach (Group g in fc.Groups)
			{
				if (!ids.ContainsKey(g.MainObject)) continue;
				var ge = Add(groups, "Group");
				ge.SetAttribute("Main", ids[g.MainObject].ToString(Inv));
				if (!g.Visible) ge.SetAttribute("Visible", "False");
				WriteTag(ge, g, g.Tag);
				foreach (ChartObject o in g.AttachedObjects)
				{
					if (!ids.ContainsKey(o)) continue;
					var a = Add(ge, "Attach");
					a.SetAttribute("Object", ids[o].ToString(Inv));
					a.SetAttribute("Kind", g.info[o].Kind.ToString(Inv));
					a.SetAttribute("Index", g.info[o].Index.ToString(Inv));
				}
			}
			var sw = new StringWriter(Inv);
			using (var w = System.Xml.XmlWriter.Create(sw, new XmlWriterSettings { OmitXmlDeclaration = true, Indent = true, IndentChars = "\t" }))
				doc.Save(w);
			return sw.ToString();
		}

		/// <summary>Replaces the chart's contents and settings with a saved diagram.</summary>
		internal void Load(string s, string fileName)
		{
			XmlElement root = Parse(s, fileName);
			try
			{
				fc.ClearAll();
				if (root["Chart"] != null) ReadProps(root["Chart"], fc, ChartProps);
				ReadItems(root, 0, 0, null);
				fc.Dirty = false;
			}
			catch (Exception e) when (!(e is FileLoadException))
			{
				throw new FileLoadException("The diagram could not be read: " + e.Message, fileName, e);
			}
		}

		internal static bool Copy(FlowChart fc, bool persistent)
		{
			var sel = fc.Selection.Objects;
			if (sel.Count == 0) return false;
			var items = new List<ChartObject>();
			foreach (ChartObject o in fc.Objects)
				if (o is Node ? sel.Contains(o) : sel.Contains(o) || (sel.Contains(((Arrow)o).Origin) && sel.Contains(((Arrow)o).Destination)))
					items.Add(o);
			var p = new Persist(fc) { outside = new List<Node>() };
			string data = p.Save(false, items);
			clipOutside = p.outside;
			clipStamp = data;
			var dobj = new DataObject();
			dobj.SetData(ClipFormat, data);
			Clipboard.SetDataObject(dobj, persistent);
			return true;
		}

		internal static bool Paste(FlowChart fc, float dx, float dy, bool unconnectedArrows)
		{
			IDataObject dobj = Clipboard.GetDataObject();
			string data = dobj != null && dobj.GetDataPresent(ClipFormat) ? dobj.GetData(ClipFormat) as string : null;
			if (string.IsNullOrEmpty(data)) return false;
			var p = new Persist(fc);
			if (unconnectedArrows && data == clipStamp) p.outside = clipOutside;
			p.ReadItems(p.Parse(data, null), dx, dy, p.outside);
			if (p.read.Count == 0) return false;
			fc.Selection.Clear();
			foreach (ChartObject o in p.read) fc.Selection.AddObject(o);
			foreach (ChartObject o in p.read) if (o is Box b) fc.RaiseBoxPasted(b);
			return true;
		}

		// ---- Writing -----------------------------------------------------------------------------------

		private static XmlElement Add(XmlNode parent, string name, string text = null)
		{
			XmlDocument d = parent as XmlDocument ?? parent.OwnerDocument;
			var e = d.CreateElement(name);
			if (text != null) e.InnerText = text;
			parent.AppendChild(e);
			return e;
		}

		private void WriteObject(XmlElement list, ChartObject o)
		{
			var e = Add(list, o is Box ? "Box" : o is Table ? "Table" : o is ControlHost ? "ControlHost" : "Arrow");
			e.SetAttribute("Id", ids[o].ToString(Inv));
			var arrow = o as Arrow;
			if (arrow != null)
			{
				e.SetAttribute("Origin", NodeRef(arrow.Origin));
				e.SetAttribute("Destination", NodeRef(arrow.Destination));
				if (arrow.OrgRow >= 0) e.SetAttribute("OriginRow", arrow.OrgRow.ToString(Inv));
				if (arrow.DstRow >= 0) e.SetAttribute("DestinationRow", arrow.DstRow.ToString(Inv));
			}
			var host = o as ControlHost;
			if (host != null && host.Control != null) e.SetAttribute("ControlType", host.Control.GetType().AssemblyQualifiedName);
			WriteProps(e, o, PropsOf(o), null);
			if (arrow != null)
				Add(e, "ControlPoints", string.Join(" ", Array.ConvertAll(arrow.ControlPoints.ToArray(), pt => Helper.Fmt(pt.X) + "," + Helper.Fmt(pt.Y))));
			if (o is Table t) WriteTable(e, t);
			WriteTag(e, o, o.Tag);
			if (host != null) fc.RaiseControlHostSerializing(new ControlHostSerializeArgs(host, doc, Add(e, "Data")));
		}

		private string NodeRef(Node n)
		{
			if (ids.ContainsKey(n)) return ids[n].ToString(Inv);
			outside.Add(n);
			return "x" + (outside.Count - 1).ToString(Inv);
		}

		private void WriteTable(XmlElement e, Table t)
		{
			Add(e, "CellFormat", Text(t.CellFormat));
			var cols = Add(e, "Columns");
			foreach (Column c in t.Columns) WriteProps(Add(cols, "Column"), c, ColumnProps, null);
			var rows = Add(e, "Rows");
			foreach (Row r in t.Rows) WriteProps(Add(rows, "Row"), r, RowProps, null);
			var cells = Add(e, "Cells");
			var blank = new Cell(t);
			for (int r = 0; r < t.RowCount; r++)
				for (int c = 0; c < t.ColumnCount; c++)
				{
					var ce = doc.CreateElement("Cell");
					WriteProps(ce, t[c, r], CellProps, blank);
					WriteTag(ce, t[c, r], t[c, r].Tag);
					if (!ce.HasChildNodes) continue;
					ce.SetAttribute("Column", c.ToString(Inv));
					ce.SetAttribute("Row", r.ToString(Inv));
					cells.AppendChild(ce);
				}
			Add(e, "CurrScrollRow", t.CurrScrollRow.ToString(Inv));
		}

		/// <summary>Writes the named properties as child elements; with a blank object, only those that differ from it.</summary>
		private void WriteProps(XmlElement e, object o, string[] names, object blank)
		{
			foreach (string name in names)
			{
				PropertyInfo p = Prop(o.GetType(), name);
				object v = p.GetValue(o, null);
				if (v is Image && !Pictures) continue;
				string s = Text(v);
				if (blank != null && s == Text(p.GetValue(blank, null))) continue;
				Add(e, name, s);
			}
		}

		private void WriteTag(XmlElement e, object owner, object tag)
		{
			string type, value;
			if (TagEvent != null)
			{
				if (owner is Cell) return; // the Xml classes ask only about objects and groups
				var args = new Xml.SerializeTagArgs(owner, tag, "");
				TagEvent(TagSender, args);
				if (string.IsNullOrEmpty(args.Representation)) return;
				type = "Custom"; value = args.Representation;
			}
			else if (tag == null) return;
			else if (tag is ChartObject co && ids.ContainsKey(co)) { type = "Ref"; value = ids[co].ToString(Inv); }
			else if (tag is string || tag is decimal || tag.GetType().IsPrimitive) { type = tag.GetType().FullName; value = Convert.ToString(tag, Inv); }
			else if (tag.GetType().IsSerializable)
			{
				var ms = new MemoryStream();
				try { new BinaryFormatter().Serialize(ms, tag); } catch (System.Runtime.Serialization.SerializationException) { return; }
				type = "Binary"; value = Convert.ToBase64String(ms.ToArray());
			}
			else return;
			Add(e, "Tag", value).SetAttribute("Type", type);
		}

		// ---- Reading -----------------------------------------------------------------------------------

		private XmlElement Parse(string s, string fileName)
		{
			try { doc.LoadXml(s); }
			catch (XmlException e) { throw new FileLoadException("Not a saved diagram: " + e.Message, fileName, e); }
			if (doc.DocumentElement.Name != "Diagram") throw new FileLoadException("Not a saved diagram.", fileName);
			return doc.DocumentElement;
		}

		private static IEnumerable<XmlElement> Children(XmlElement e)
		{
			if (e != null) foreach (XmlNode n in e.ChildNodes) if (n is XmlElement c) yield return c;
		}

		private static int Int(XmlElement e, string attr) { return int.Parse(e.GetAttribute(attr), Inv); }

		/// <summary>Adds the saved objects (moved by dx, dy) and groups to the chart; arrow ends "xN" are found in 'outside'.</summary>
		private void ReadItems(XmlElement root, float dx, float dy, List<Node> outside)
		{
			var byId = new Dictionary<string, ChartObject>();
			var made = new List<KeyValuePair<XmlElement, ChartObject>>();
			// Nodes first, so that arrows find their ends; everything is added in the saved order.
			foreach (XmlElement e in Children(root["Objects"]))
			{
				Node n = null;
				if (e.Name == "Box") n = new Box(fc);
				else if (e.Name == "Table") n = new Table(fc, 0, 0);
				else if (e.Name == "ControlHost") n = new ControlHost(fc, MakeControl(e.GetAttribute("ControlType")));
				if (n == null) continue;
				ReadProps(e, n, PropsOf(n));
				if (n is Table t) ReadTable(e, t);
				n.rect.Offset(dx, dy);
				byId[e.GetAttribute("Id")] = n;
			}
			foreach (XmlElement e in Children(root["Objects"]))
			{
				ChartObject o;
				if (e.Name != "Arrow") byId.TryGetValue(e.GetAttribute("Id"), out o);
				else
				{
					Node org = FindNode(byId, e.GetAttribute("Origin"), outside), dst = FindNode(byId, e.GetAttribute("Destination"), outside);
					if (org == null || dst == null) continue;
					var a = new Arrow(fc, org, dst);
					if (e.HasAttribute("OriginRow")) a.OrgRow = Int(e, "OriginRow");
					if (e.HasAttribute("DestinationRow")) a.DstRow = Int(e, "DestinationRow");
					ReadProps(e, a, ArrowProps);
					if (e["ControlPoints"] != null)
					{
						a.ControlPoints.Clear();
						string[] pts = e["ControlPoints"].InnerText.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
						for (int i = 0; i < pts.Length; i++)
						{
							// An end on a node that was not copied stays on it.
							bool stays = i == 0 && !byId.ContainsKey(e.GetAttribute("Origin")) || i == pts.Length - 1 && !byId.ContainsKey(e.GetAttribute("Destination"));
							string[] xy = pts[i].Split(',');
							a.ControlPoints.Add(new PointF(Helper.ParseFloat(xy[0]) + (stays ? 0 : dx), Helper.ParseFloat(xy[1]) + (stays ? 0 : dy)));
						}
					}
					byId[e.GetAttribute("Id")] = o = a;
				}
				if (o == null) continue;
				ReadTag(e, o);
				made.Add(new KeyValuePair<XmlElement, ChartObject>(e, o));
			}
			foreach (var m in made) { fc.Add(m.Value); read.Add(m.Value); }
			foreach (XmlElement ge in Children(root["Groups"]))
			{
				ChartObject main;
				if (!byId.TryGetValue(ge.GetAttribute("Main"), out main)) continue;
				Group g = main.SubordinateGroup ?? fc.CreateGroup(main);
				foreach (XmlElement a in Children(ge))
				{
					ChartObject att;
					if (a.Name == "Attach" && byId.TryGetValue(a.GetAttribute("Object"), out att) && att is Node an)
						g.Attach(an, Int(a, "Kind"), Int(a, "Index"));
				}
				if (ge.GetAttribute("Visible") == "False") g.Visible = false;
				ReadTag(ge, g);
			}
			foreach (var r in refTags)
			{
				ChartObject target;
				if (byId.TryGetValue(r.Value.ToString(Inv), out target)) SetTag(r.Key, target);
			}
			fc.UpdateCollapsed();
			foreach (var m in made)
				if (m.Value is ControlHost h) fc.RaiseControlHostDeserializing(new ControlHostSerializeArgs(h, doc, m.Key["Data"] ?? Add(m.Key, "Data")));
		}

		private static Node FindNode(Dictionary<string, ChartObject> byId, string id, List<Node> outside)
		{
			ChartObject o;
			if (byId.TryGetValue(id, out o)) return o as Node;
			int i;
			if (outside != null && id.StartsWith("x") && int.TryParse(id.Substring(1), NumberStyles.Integer, Inv, out i) && i < outside.Count)
				return outside[i].fc != null ? outside[i] : null;
			return null;
		}

		private static Control MakeControl(string typeName)
		{
			if (typeName == "") return null;
			try { return Activator.CreateInstance(Type.GetType(typeName, true)) as Control; }
			catch (Exception) { return null; }
		}

		private void ReadTable(XmlElement e, Table t)
		{
			if (e["CellFormat"] != null) t.CellFormat = (StringFormat)Value(e["CellFormat"].InnerText, typeof(StringFormat));
			var cols = new List<XmlElement>(Children(e["Columns"]));
			var rows = new List<XmlElement>(Children(e["Rows"]));
			t.RedimTable(cols.Count, rows.Count);
			for (int i = 0; i < cols.Count; i++) ReadProps(cols[i], t.Columns[i], ColumnProps);
			for (int i = 0; i < rows.Count; i++) ReadProps(rows[i], t.Rows[i], RowProps);
			foreach (XmlElement ce in Children(e["Cells"]))
			{
				Cell cell = t[Int(ce, "Column"), Int(ce, "Row")];
				ReadProps(ce, cell, CellProps);
				ReadTag(ce, cell);
			}
			if (e["CurrScrollRow"] != null) t.CurrScrollRow = int.Parse(e["CurrScrollRow"].InnerText, Inv);
		}

		private void ReadProps(XmlElement e, object o, string[] names)
		{
			foreach (string name in names)
			{
				XmlElement pe = e[name];
				if (pe == null) continue;
				PropertyInfo p = Prop(o.GetType(), name);
				p.SetValue(o, Value(pe.InnerText, p.PropertyType), null);
			}
		}

		private void ReadTag(XmlElement e, object owner)
		{
			XmlElement te = e["Tag"];
			if (te == null) return;
			string type = te.GetAttribute("Type"), s = te.InnerText;
			object tag = null;
			try
			{
				if (type == "Ref") { refTags.Add(new KeyValuePair<object, int>(owner, int.Parse(s, Inv))); return; }
				if (type == "Custom")
				{
					tag = s;
					if (TagEvent != null)
					{
						var args = new Xml.SerializeTagArgs(owner, null, s);
						TagEvent(TagSender, args);
						if (args.Tag == null) return;
						tag = args.Tag;
					}
				}
				else if (type == "Binary") tag = new BinaryFormatter().Deserialize(new MemoryStream(Convert.FromBase64String(s)));
				else tag = Convert.ChangeType(s, Type.GetType(type, true), Inv);
			}
			catch (Exception) { return; } // a tag whose type is gone stays empty
			SetTag(owner, tag);
		}

		private static void SetTag(object owner, object tag)
		{
			if (owner is ChartObject o) o.Tag = tag;
			else if (owner is Group g) g.Tag = tag;
			else if (owner is Cell c) c.Tag = tag;
		}

		// ---- Values --------------------------------------------------------------------------------------

		private static string[] PropsOf(object o)
		{
			return o is Box ? BoxProps : o is Table ? TableProps : o is ControlHost ? HostProps : ArrowProps;
		}

		private static PropertyInfo Prop(Type t, string name)
		{
			for (; t != null; t = t.BaseType)
			{
				PropertyInfo p = t.GetProperty(name, BindingFlags.Public | BindingFlags.Instance | BindingFlags.DeclaredOnly);
				if (p != null) return p;
			}
			throw new MissingMemberException(name);
		}

		private static string Text(object v)
		{
			switch (v)
			{
				case null: return "";
				case string s: return s;
				case Color c: return c.IsEmpty ? "" : Helper.ColorString(c);
				case float f: return Helper.Fmt(f);
				case RectangleF r: return Helper.Fmt(r.X) + ";" + Helper.Fmt(r.Y) + ";" + Helper.Fmt(r.Width) + ";" + Helper.Fmt(r.Height);
				case Font f: return (f.OriginalFontName ?? f.Name) + ";" + Helper.Fmt(f.Size) + ";" + (int)f.Style + ";" + (int)f.Unit;
				case StringFormat f: return (int)f.Alignment + ";" + (int)f.LineAlignment + ";" + (int)f.FormatFlags + ";" + (int)f.Trimming + ";" + (int)f.HotkeyPrefix;
				case Pen p: return p.ToString() + (p.Brush != null ? "|" + Text(p.Brush) : "");
				case SolidBrush b: return "Solid;" + Helper.ColorString(b.Color);
				case HatchBrush b: return "Hatch;" + b.HatchStyle + ";" + Helper.ColorString(b.ForegroundColor) + ";" + Helper.ColorString(b.BackgroundColor);
				case LinearGradientBrush b:
					string l = "Linear;" + Helper.ColorString(b.Color1) + ";" + Helper.ColorString(b.Color2) + ";" + Helper.Fmt(b.Angle);
					if (b.InterpolationColor != null)
						for (int i = 0; i < b.InterpolationColor.Colors.Length; i++)
							l += ";" + Helper.ColorString(b.InterpolationColor.Colors[i]) + "@" + Helper.Fmt(b.InterpolationColor.Positions[i]);
					return l;
				case AnchorPattern a:
					if (a == AnchorPattern.TopInBottomOut) return "TopInBottomOut";
					return string.Join("|", Array.ConvertAll(a.Points, pt => pt.X + ";" + pt.Y + ";" + pt.AllowIncoming + ";" +
						pt.AllowOutgoing + ";" + Helper.ColorString(pt.Color) + ";" + pt.MarkStyle));
				case Type t: return t.AssemblyQualifiedName;
				case Image img:
					var ms = new MemoryStream();
					try { img.Save(ms, ImageFormat.Png); } catch (Exception) { return ""; }
					return Convert.ToBase64String(ms.ToArray());
				case IConvertible c: return c.ToString(Inv);
				default: return v.ToString();
			}
		}

		private static object Value(string s, Type t)
		{
			if (t == typeof(string)) return s;
			if (t == typeof(Color)) return s == "" ? Color.Empty : Helper.ParseColor(s);
			if (t.IsEnum) return Enum.Parse(t, s);
			if (t == typeof(RectangleF))
			{
				float[] f = Array.ConvertAll(s.Split(';'), Helper.ParseFloat);
				return new RectangleF(f[0], f[1], f[2], f[3]);
			}
			if (s == "" && !t.IsValueType) return null;
			string[] p = s.Split(';');
			if (t == typeof(Font)) return new Font(p[0], Helper.ParseFloat(p[1]), (FontStyle)int.Parse(p[2]), (GraphicsUnit)int.Parse(p[3]));
			if (t == typeof(StringFormat))
			{
				int[] n = Array.ConvertAll(p, int.Parse);
				return new StringFormat((StringFormatFlags)n[2]) { Alignment = (StringAlignment)n[0], LineAlignment = (StringAlignment)n[1],
					Trimming = (StringTrimming)n[3], HotkeyPrefix = (System.Drawing.Text.HotkeyPrefix)n[4] };
			}
			if (t == typeof(Pen))
			{
				string[] pb = s.Split('|');
				var pen = new Pen(pb[0]);
				if (pb.Length > 1) pen.Brush = (Brush)Value(pb[1], typeof(Brush));
				return pen;
			}
			if (t == typeof(Brush))
			{
				if (p[0] == "Solid") return new SolidBrush(p[1]);
				if (p[0] == "Hatch") return new HatchBrush((HatchStyle)Enum.Parse(typeof(HatchStyle), p[1]), Helper.ParseColor(p[2]), Helper.ParseColor(p[3]));
				var b = new LinearGradientBrush(Helper.ParseColor(p[1]), Helper.ParseColor(p[2]), Helper.ParseFloat(p[3]));
				if (p.Length > 4)
				{
					var blend = new ColorBlend(p.Length - 4);
					for (int i = 4; i < p.Length; i++)
					{
						string[] cp = p[i].Split('@');
						blend.Colors[i - 4] = Helper.ParseColor(cp[0]);
						blend.Positions[i - 4] = Helper.ParseFloat(cp[1]);
					}
					b.InterpolationColor = blend;
				}
				return b;
			}
			if (t == typeof(AnchorPattern))
			{
				if (s == "TopInBottomOut") return AnchorPattern.TopInBottomOut;
				return new AnchorPattern(Array.ConvertAll(s.Split('|'), a =>
				{
					string[] q = a.Split(';');
					return new AnchorPoint(short.Parse(q[0]), short.Parse(q[1]), bool.Parse(q[2]), bool.Parse(q[3]), Helper.ParseColor(q[4]), int.Parse(q[5]));
				}));
			}
			if (t == typeof(ShapeTemplate)) return ShapeTemplate.FromString(s);
			if (t == typeof(Type)) return Type.GetType(s);
			if (t == typeof(Image)) return Image.FromStream(new MemoryStream(Convert.FromBase64String(s)));
			return Convert.ChangeType(s, t, Inv);
		}
	}
}
