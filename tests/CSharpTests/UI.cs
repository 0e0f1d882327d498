using System;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using MindFusion.FlowChartX;

/// <summary>
/// Drives the samples' forms as a user would: reads their private fields, sends mouse events to
/// a chart at document points, and answers the dialogs that their handlers open.
/// </summary>
public static class UI
{
	const BindingFlags All = BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public;

	public static T Field<T>(object o, string name)
	{
		for (Type t = o.GetType(); t != null; t = t.BaseType)
		{
			FieldInfo f = t.GetField(name, All);
			if (f != null) return (T)f.GetValue(o);
		}
		throw new MissingFieldException(o.GetType().Name, name);
	}

	public static object Call(object o, string name, params object[] args)
	{
		return o.GetType().GetMethod(name, All).Invoke(o, args);
	}

	static void Send(Control c, string what, MouseButtons button, Point p, int clicks = 1)
	{
		typeof(Control).GetMethod(what, All).Invoke(c, new object[] { new MouseEventArgs(button, clicks, p.X, p.Y, 0) });
	}

	public static void Click(FlowChart fc, PointF doc, MouseButtons button = MouseButtons.Left, int clicks = 1)
	{
		Point p = fc.DocToClient(doc);
		Send(fc, "OnMouseDown", button, p, clicks);
		Send(fc, "OnMouseUp", button, p, clicks);
		Application.DoEvents();
	}

	public static void Drag(FlowChart fc, PointF from, PointF to, MouseButtons button = MouseButtons.Left)
	{
		Point a = fc.DocToClient(from), b = fc.DocToClient(to);
		Send(fc, "OnMouseDown", button, a);
		for (int i = 1; i <= 5; i++)
			Send(fc, "OnMouseMove", button, new Point(a.X + (b.X - a.X) * i / 5, a.Y + (b.Y - a.Y) * i / 5));
		Send(fc, "OnMouseUp", button, b);
		Application.DoEvents();
	}

	/// <summary>Closes the context menu once it pops up. Mono's menus hold the caller in a loop of their
	/// own until they close, and run no timers there, so a worker thread asks the menu's window to hide.</summary>
	public static void CloseMenu(ContextMenu menu)
	{
		new System.Threading.Thread(() =>
		{
			Control wnd;
			while ((wnd = Field<Control>(menu, "Wnd")) == null || !wnd.IsHandleCreated) System.Threading.Thread.Sleep(50);
			wnd.BeginInvoke((Action)(() => typeof(ContextMenu).GetMethod("Hide", All).Invoke(menu, null)));
		}) { IsBackground = true }.Start();
	}

	/// <summary>Runs act on the next modal form that opens (a dialog or a message box).</summary>
	public static void OnDialog(Action<Form> act)
	{
		int known = Application.OpenForms.Count;
		Timer timer = new Timer { Interval = 100 };
		timer.Tick += delegate
		{
			if (Application.OpenForms.Count <= known) return;
			timer.Stop();
			act(Application.OpenForms[Application.OpenForms.Count - 1]);
		};
		timer.Start();
	}
}
