/*
 * Runs each automatic-layout tab of the demo with chosen parameters and checks the geometry it
 * produces. The checks cover gaps between levels and between siblings, root placement, ring
 * distances, snapping to grid cells and cluster separation, plus the progress bar's final value
 * and maximum. OpenLayouts runs after the base fixture's Open, because NUnit runs a base class's
 * SetUp first. Each test then picks its tab, fills in the text boxes and presses that tab's Layout
 * button.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using MindFusion.FlowChartX;
using NUnit.Framework;

/// <summary>002_FCDemoNET: the "Automatic layouts" tabs, each run through its Layout button.</summary>
[TestFixture]
public class FCDemoLayoutTests : FCDemoFixture
{
	[SetUp]
	public void OpenLayouts()
	{
		Field<ListBox>("_stepsList").SelectedIndex = 8;
		Application.DoEvents();
	}

	void Tab(int index) { Field<TabControl>("_tab").SelectedIndex = index; Application.DoEvents(); }

	/// <summary>
	/// DoEvents after the click lets pending messages run before the geometry and progress bar are
	/// read.
	/// </summary>
	void Press(string button) { Field<Button>(button).PerformClick(); Application.DoEvents(); }

	/// <summary>The progress bar's range and value after a layout: the callback's last (current, total).</summary>
	int[] Progress()
	{
		// Read after a layout, Value and Maximum hold the current and total of the last progress
		// callback.
		var bar = UI.Field<ProgressBar>(Field<Form>("_progress"), "_progressBar");
		return new[] { bar.Value, bar.Maximum };
	}

	static PointF Center(Node n) { RectangleF r = n.BoundingRect; return new PointF(r.X + r.Width / 2, r.Y + r.Height / 2); }

	static double Dist(PointF a, PointF b) { return Math.Sqrt((a.X - b.X) * (a.X - b.X) + (a.Y - b.Y) * (a.Y - b.Y)); }

	[Test]
	public void TreeLayoutArrangesEveryTypeDirectionAndArrowStyleWithTheSpacingsAndTheSelectedRoot()
	{
		Tab(0);
		Field<TextBox>("_levelSpacingEdit").Text = "ten";
		Field<TextBox>("_itemSpacingEdit").Text = "15";
		Box company = fc.Boxes.Cast<Box>().Single(b => b.Text == "Company");
		// 3 types × 4 directions × 4 arrow styles give 48 layouts; what labels each failure with
		// type/dir/arrows.
		for (int type = 0; type < 3; type++)
			for (int dir = 0; dir < 4; dir++)
				for (int arrows = 0; arrows < 4; arrows++)
				{
					string what = type + "/" + dir + "/" + arrows;
					Field<ComboBox>("_typeCombo").SelectedIndex = type;
					Field<ComboBox>("_directionCombo").SelectedIndex = dir;
					Field<ComboBox>("_arrowsCombo").SelectedIndex = arrows;
					Press("_layoutBtn");
					// levelGap collects the smallest gap between linked boxes along the direction:
					// dir 0 measures downwards (d.Top - o.Bottom), 1 upwards, 2 rightwards and 3
					// leftwards.
					float levelGap = float.MaxValue;
					foreach (Arrow a in fc.Arrows)
					{
						// Arrow styles 0 to 3 give 2, 3, 4 and 4 control points, and only style 3
						// is Bezier.
						Assert.AreEqual(new[] { 2, 3, 4, 4 }[arrows], a.ControlPoints.Count, what);
						Assert.AreEqual(arrows == 3, a.Style == ArrowStyle.Bezier, what);
						RectangleF o = a.Origin.BoundingRect, d = a.Destination.BoundingRect;
						// Type 2 is checked as radial: every arrow leads away from Company.
						if (type == 2)
							Assert.Greater(Dist(Center(a.Destination), Center(company)), Dist(Center(a.Origin), Center(company)), what);
						else
							levelGap = Math.Min(levelGap, new[] { d.Top - o.Bottom, o.Top - d.Bottom, d.Left - o.Right, o.Left - d.Right }[dir]);
					}
					// "ten" does not parse: the levels are 10 apart
					if (type < 2) Assert.AreEqual(10, levelGap, 0.01, what);
					// siblings keep the item spacing; a bordered parent sits at its children's near border, a centred one over their middle
					foreach (Box parent in fc.Boxes)
					{
						// Children are sorted by their near edge across the direction: by Left
						// when levels stack vertically (dir < 2), otherwise by Top.
						var kids = parent.OutgoingArrows.Cast<Arrow>().Select(a => a.Destination.BoundingRect).OrderBy(r => dir < 2 ? r.Left : r.Top).ToList();
						if (type == 2 || kids.Count == 0) continue;
						for (int i = 1; i < kids.Count; i++)
							Assert.GreaterOrEqual(dir < 2 ? kids[i].Left - kids[i - 1].Right : kids[i].Top - kids[i - 1].Bottom, 15 - 0.01, what);
						RectangleF p = parent.BoundingRect;
						// Example for the centred type: children spanning Left 0 to Right 80 put
						// the parent's centre at X 40.
						if (type == 0) Assert.AreEqual(dir < 2 ? kids[0].Left : kids[0].Top, dir < 2 ? p.Left : p.Top, 0.01, what);
						else Assert.AreEqual((dir < 2 ? kids[0].Left + kids.Last().Right : kids[0].Top + kids.Last().Bottom) / 2,
							dir < 2 ? Center(parent).X : Center(parent).Y, 0.01, what);
					}
				}
		// a selected box is the root and keeps its place
		Box build = fc.Boxes.Cast<Box>().Single(b => b.Text == "Build");
		RectangleF before = build.BoundingRect;
		// The click selects Build, making it the root of the next layout.
		UI.Click(fc, Center(build));
		Field<ComboBox>("_typeCombo").SelectedIndex = 1;
		Field<ComboBox>("_directionCombo").SelectedIndex = 0;
		Press("_layoutBtn");
		Assert.AreEqual(before, build.BoundingRect);
		// Two of Build's children sit exactly one level spacing, 10, below it.
		Assert.AreEqual(2, build.OutgoingArrows.Cast<Arrow>().Count(a => a.Destination.BoundingRect.Top == build.BoundingRect.Bottom + 10));
	}

	[Test]
	public void BigRadialLayoutArrangesTheFoldersOfTheFileSystemRootOnRingsFittedToTheView()
	{
		Tab(1);
		Field<TextBox>("_depthEdit").Text = "2";
		Press("_layoutBtn3");
		// The layout takes at most 100 folders of "/", plus one root box.
		int folders = Math.Min(100, new DirectoryInfo("/").GetDirectories().Length);
		Assert.AreEqual(1 + folders, fc.Boxes.Count);
		Box root = fc.Boxes[0];
		foreach (Arrow a in fc.Arrows)
		{
			Assert.AreSame(root, a.Origin);
			// Every child lies on one ring: its distance from the root equals the first child's
			// distance.
			Assert.AreEqual(Dist(Center(fc.Boxes[1]), Center(root)), Dist(Center(a.Destination), Center(root)), 0.01);
		}
		// Every box must map inside the client area; the box's tooltip labels a failure.
		foreach (Box b in fc.Boxes) Assert.IsTrue(fc.ClientRectangle.Contains(fc.DocToClient(b.BoundingRect)), b.ToolTip);
		Assert.Greater(fc.ZoomFactor, 100);
		// Progress ends at (n, n), where n is the number of boxes.
		Assert.AreEqual(new[] { fc.Boxes.Count, fc.Boxes.Count }, Progress());
	}

	[Test]
	public void SpringLayoutPullsLinkedBoxesTogetherAndColoursThemByHeight()
	{
		Tab(2);
		Field<TextBox>("_iterationsEdit").Text = "60";
		Field<TextBox>("_nodeDistanceEdit").Text = "20";
		Press("_layoutBtn2");
		// 60 iterations report 61 as both value and total.
		Assert.AreEqual(new[] { 61, 61 }, Progress());
		var boxes = fc.Boxes.Cast<Box>().ToList();
		double linked = fc.Arrows.Cast<Arrow>().Average(a => Dist(Center(a.Origin), Center(a.Destination)));
		// linked is the mean arrow length and all is the mean distance over every ordered pair of
		// distinct boxes; linked must be under 70% of all.
		double all = boxes.SelectMany(a => boxes.Where(b => b != a), (a, b) => Dist(Center(a), Center(b))).Average();
		Assert.Less(linked, all * 0.7);
		// from green at the top towards yellow at the bottom
		var colours = boxes.OrderBy(b => b.BoundingRect.Top).Select(b => b.FillColor).ToList();
		// The top box is exactly (0, 200, 120), the red component never decreases going down, and
		// it exceeds 200 at the bottom.
		Assert.AreEqual(Color.FromArgb(0, 200, 120).ToArgb(), colours[0].ToArgb());
		Assert.That(colours.Select(c => (int)c.R), Is.Ordered);
		Assert.Greater(colours.Last().R, 200);
	}

	[Test]
	public void LayeredLayoutPutsArrowsAcrossLevelsVerticallyOrHorizontallyAndCompactsThem()
	{
		Tab(3);
		Field<TextBox>("_levelSpacingEdit2").Text = "12";
		Press("_layoutBtn4");
		// This graph reports 16 progress steps.
		Assert.AreEqual(new[] { 16, 16 }, Progress());
		// one arrow closes the loop Build - Test - Fix and goes back up
		Assert.AreEqual(fc.Arrows.Count - 1, fc.Arrows.Cast<Arrow>().Count(a => a.Destination.BoundingRect.Top >= a.Origin.BoundingRect.Bottom + 12 - 0.01));
		// arrows between neighbouring levels go straight
		Assert.IsTrue(fc.Arrows.Cast<Arrow>().Where(a => Math.Abs(a.Destination.BoundingRect.Top - a.Origin.BoundingRect.Bottom - 12) < 0.01).All(a => a.ControlPoints.Count == 2));
		// With horizontal levels and compacting, the level check turns sideways: all arrows but
		// one must go right by at least 12.
		Field<RadioButton>("_horizontalRadio").Checked = true;
		Field<CheckBox>("_compactCheck").Checked = true;
		Press("_layoutBtn4");
		Assert.AreEqual(fc.Arrows.Count - 1, fc.Arrows.Cast<Arrow>().Count(a => a.Destination.BoundingRect.Left >= a.Origin.BoundingRect.Right + 12 - 0.01));
		// a compact arrow leaves and enters straight, and bends between
		Arrow ab = fc.Arrows.Cast<Arrow>().First(a => ((Box)a.Origin).Text == "Analyse" && ((Box)a.Destination).Text == "Design");
		PointF[] p = ab.ControlPoints.ToArray();
		Assert.AreEqual(4, p.Length);
		Assert.AreEqual(p[0].Y, p[1].Y, 0.01);
		Assert.AreEqual(p[2].Y, p[3].Y, 0.01);
		// The first bend lies 12 × 0.35 / 2 = 2.1 units right of the arrow's start.
		Assert.AreEqual(12 * 0.35 / 2, p[1].X - p[0].X, 0.01);
	}

	[Test]
	public void GridLayoutSnapsTheBoxesToCellsOfTheGridSize()
	{
		Tab(4);
		Field<TextBox>("_gridSizeEdit").Text = "30";
		Field<TextBox>("_iterationsEdit2").Text = "400";
		Press("_layoutBtn5");
		// Here the total equals the 400 iterations, without the spring layout's extra step.
		Assert.AreEqual(new[] { 400, 400 }, Progress());
		PointF c0 = Center(fc.Boxes[0]);
		// Each centre is expressed in cells of 30 from the first box's centre; for example, a
		// centre 60 right and 30 up is cell (2, -1).
		var cells = fc.Boxes.Cast<Box>().Select(b => new PointF((Center(b).X - c0.X) / 30, (Center(b).Y - c0.Y) / 30)).ToList();
		foreach (PointF c in cells)
		{
			Assert.AreEqual(Math.Round(c.X), c.X, 0.001);
			Assert.AreEqual(Math.Round(c.Y), c.Y, 0.001);
		}
		// No two boxes may share a cell.
		Assert.AreEqual(cells.Count, cells.Distinct().Count());
		// linked boxes end up near each other: on average under two cells apart
		Assert.Less(fc.Arrows.Cast<Arrow>().Average(a => Dist(Center(a.Origin), Center(a.Destination))) / 30, 2);
	}

	[Test]
	public void ClusteredLayoutKeepsEachClusterTogetherAndApartFromTheOthers()
	{
		Tab(5);
		Press("_layoutBtn6");
		Assert.AreEqual(new[] { 200, 200 }, Progress());
		var boxes = fc.Boxes.Cast<Box>().ToList();
		// Clusters are read from the first letter of each box's text; mean(true) averages
		// distances within a cluster and mean(false) averages distances across clusters.
		Func<bool, double> mean = same => boxes.SelectMany(a => boxes.Where(b => b != a && (a.Text[0] == b.Text[0]) == same),
			(a, b) => Dist(Center(a), Center(b))).Average();
		// Boxes of the same cluster must be, on average, more than 2.5 times closer together than
		// boxes of different clusters.
		Assert.Less(mean(true) * 2.5, mean(false));
	}
}
