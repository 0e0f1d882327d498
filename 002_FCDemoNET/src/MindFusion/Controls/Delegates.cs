/*
 * Declares four event handler signatures; PageChanged is public, and the other three are internal
 * to the assembly.
 */
using System;

namespace MindFusion.Controls
{
	internal delegate void PageAdded(object sender, PageEventArgs e);
	internal delegate void PageRemoved(object sender, PageEventArgs e);
	internal delegate void Cleared(object sender, EventArgs e);
	public delegate void PageChanged(object sender, EventArgs e);
}
