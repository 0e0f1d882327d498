/*
 * Exercises the DirTree sample. Each test shows a new form and inspects the boxes it built for the
 * file system: a folder box carries its DirectoryInfo as Tag, and arrows run from parent to child.
 * Helpers find boxes by path or by position in the tree. The tests cover the initial tree and its
 * layout, collapsing and expanding, creating a real folder in the temp folder through the context
 * menu, the delete message, and arrow selection.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using MindFusion.FlowChartX;
using NUnit.Framework;
using DirTree;
using Path = System.IO.Path;

/// <summary>
/// The fixture runs on an STA thread, which Windows Forms dialogs and drag-and-drop need.
/// </summary>
[TestFixture, Apartment(System.Threading.ApartmentState.STA)]
public class DirTreeTests
{
	DirTreeForm form;
	FlowChart fc;

	[SetUp]
	public void Start()
	{
		form = new DirTreeForm();
		form.Show();
		fc = UI.Field<FlowChart>(form, "fc");
	}

	[TearDown]
	public void Stop() { form.Close(); }

	Box FolderBox(string path)
	{
		// Trailing slashes are ignored on both sides, so a temp path ending in "/" still matches
		// the box for that folder.
		return fc.Boxes.Cast<Box>().First(b => b.Tag is DirectoryInfo d && d.FullName.TrimEnd('/') == path.TrimEnd('/'));
	}

	/// <summary>
	/// Single throws unless exactly one untagged box reads "root".
	/// </summary>
	Box Root { get { return fc.Boxes.Cast<Box>().Single(b => b.Text == "root" && b.Tag == null); } }

	/// <summary>The first folder under "/" that shows folders of its own.</summary>
	Box Folder { get { return FolderBox("/").OutgoingArrows.Cast<Arrow>().Select(a => (Box)a.Destination).First(b => b.OutgoingArrows.Count > 0); } }

	Box FirstSubfolder(Box folder) { return (Box)folder.OutgoingArrows[0].Destination; }

	static PointF Center(RectangleF r) { return new PointF(r.X + r.Width / 2, r.Y + r.Height / 2); }

	[Test]
	public void StartsWithRootAndFoldersDownToThreeLevelsLaidOutAsTree()
	{
		Box root = Root;
		Box slash = FolderBox("/");
		foreach (DirectoryInfo d in new DirectoryInfo("/").GetDirectories())
			Assert.That(FolderBox(d.FullName).Text, Is.EqualTo(d.Name));
		// level 3 folders get no children
		Assert.That(FirstSubfolder(Folder).OutgoingArrows.Count, Is.EqualTo(0));
		// One arrow fewer than boxes is the count for a tree in which every box except the root
		// has one parent.
		Assert.That(fc.Arrows.Count, Is.EqualTo(fc.Boxes.Count - 1));
		// the root stays where it was created; the layout arranges the levels bottom to top
		Assert.That(root.BoundingRect.Location, Is.EqualTo(new PointF(6, 6)));
		Assert.That(slash.BoundingRect.Bottom, Is.LessThanOrEqualTo(root.BoundingRect.Top));
		Assert.That(Folder.BoundingRect.Bottom, Is.LessThanOrEqualTo(slash.BoundingRect.Top));
	}

	[Test]
	public void CollapsingAFolderHidesItsSubtreeAndExpandingShowsIt()
	{
		Box folder = Folder;
		Box sub = FirstSubfolder(folder);
		// the expander mark sits inside the box's bottom-right corner
		PointF expander = new PointF(folder.BoundingRect.Right - 2, folder.BoundingRect.Bottom - 2);
		UI.Click(fc, expander);
		// Once the subtree is hidden, GetBoxAt at the subfolder's centre finds another box or
		// none; the second click on the same corner shows the subtree again.
		Assert.That(fc.GetBoxAt(Center(sub.BoundingRect)), Is.Not.SameAs(sub));
		UI.Click(fc, new PointF(folder.BoundingRect.Right - 2, folder.BoundingRect.Bottom - 2));
		Assert.That(fc.GetBoxAt(Center(sub.BoundingRect)), Is.SameAs(sub));
	}

	[Test]
	public void CreateSubfolderMakesTheFolderAndRebuildsTheTree()
	{
		// A random six-character name keeps each run from colliding with an existing folder.
		string name = "dirtree-test-" + Guid.NewGuid().ToString("N").Substring(0, 6), temp = Path.GetTempPath(), made = Path.Combine(temp, name);
		// The finally block removes the created folder even when an assertion fails.
		try
		{
			// The temp folder's box is scrolled into view first so that the right-click at its
			// centre lands on it.
			fc.BringIntoView(FolderBox(temp));
			UI.CloseMenu(UI.Field<ContextMenu>(form, "cmFolder"));
			UI.Click(fc, Center(FolderBox(temp).BoundingRect), MouseButtons.Right);
			// The right-click must have stored that box in currBox, the folder the menu acts on.
			Assert.That(UI.Field<Box>(form, "currBox"), Is.SameAs(FolderBox(temp)));
			// The handler fills in the dialog's name box and accepts it; it is registered before
			// the menu item that opens the dialog is clicked.
			UI.OnDialog(f => { UI.Field<TextBox>(f, "name").Text = name; f.DialogResult = DialogResult.OK; });
			UI.Field<MenuItem>(form, "miCreateSub").PerformClick();
			Assert.That(Directory.Exists(made));
			Assert.That(FolderBox(made).Text, Is.EqualTo(name));
		}
		finally { if (Directory.Exists(made)) Directory.Delete(made); }
	}

	[Test]
	public void DeleteShowsItsMessage()
	{
		bool shown = false;
		// The handler closes the dialog without accepting it; the test only checks that a dialog
		// was shown.
		UI.OnDialog(f => { shown = true; f.Close(); });
		UI.Field<MenuItem>(form, "miDelete").PerformClick();
		Assert.That(shown);
	}

	[Test]
	public void ArrowsCannotBeSelected()
	{
		Arrow a = Root.OutgoingArrows[0];
		PointF p0 = a.ControlPoints[0], p1 = a.ControlPoints[1];
		// The click lands halfway along the first segment of one of the root's arrows.
		UI.Click(fc, new PointF((p0.X + p1.X) / 2, (p0.Y + p1.Y) / 2));
		Assert.That(fc.Selection.Arrows.Count, Is.EqualTo(0));
	}
}
