using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using FCDemoNET;
using MindFusion.FlowChartX;
using NUnit.Framework;
using Path = System.IO.Path;

/// <summary>What the 002_FCDemoNET tests share: the demo's files beside the program, and a new demo window and
/// temporary folder for each test.</summary>
public abstract class FCDemoFixture
{
	protected FCDemoNET.MainForm form;
	protected FlowChart fc;
	protected string dir;

	/// <summary>The demo reads its files from the folder of the running program, here the test runner's, so they
	/// are copied there (and left, since other runs may use them too).</summary>
	[OneTimeSetUp]
	public void PlaceFiles()
	{
		string from = Path.GetDirectoryName(typeof(FCDemoNET.MainForm).Assembly.Location);
		string to = Path.GetDirectoryName(Application.ExecutablePath);
		var files = new[] { "texts.txt", "Sources.xml", "People.xml", "ControlContents.wmf", "Purchase.htm" }
			.Concat(Enumerable.Range(1, 32).Select(i => i + ".fns"));
		foreach (string f in files)
		{
			string source = Path.Combine(from, f), target = Path.Combine(to, f);
			if (!File.Exists(target) || !File.ReadAllBytes(source).SequenceEqual(File.ReadAllBytes(target)))
				File.Copy(source, target, true);
		}
	}

	[SetUp]
	public void Open()
	{
		form = new FCDemoNET.MainForm();
		form.Show();
		Application.DoEvents();
		fc = Field<FlowChart>("_flowChart");
		dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName;
	}

	[TearDown]
	public void Close()
	{
		Field<Form>("_overview").Dispose();
		form.Dispose();
		Directory.Delete(dir, true);
	}

	protected T Field<T>(string name) { return UI.Field<T>(form, name); }

	protected void Show(Step step, int tab)
	{
		Field<ListBox>("_stepsList").SelectedIndex = (int)step;
		if (tab >= 0) Field<TabControl>("_tab").SelectedIndex = tab;
		Application.DoEvents();
	}
}
