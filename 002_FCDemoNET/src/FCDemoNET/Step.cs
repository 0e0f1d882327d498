namespace FCDemoNET
{
	/// <summary>
	/// The demo's steps, in the order of the step list. A name is also the element of the step in
	/// Sources.xml.
	/// </summary>
	public enum Step
	{
		Flowcharts,
		Tables,
		ControlHosting,
		Networking,
		Graphs,
		Arrows,
		XML,
		Misc,
		Layouts,
		Overview
	}
}
