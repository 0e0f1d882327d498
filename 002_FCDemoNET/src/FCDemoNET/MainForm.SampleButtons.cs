/*
 * Event handlers for a demo form that run graph queries, timed animations, editing helpers and
 * automatic layouts on the shared chart field _flowChart, mostly acting on its current selection.
 * The path and cycle handlers first reset every arrow to a black frame and almond fill, then ask
 * PathFinder for results and recolor the links of each one, using the shared _random for colors.
 * Three timer handlers animate one step per tick from state kept in fields (_tracePath with its
 * step counter, _animSteps, and float levels stored in Tag), and each stops its own timer when
 * done. The layout handlers parse spacing values from text boxes with fixed fallbacks, run a
 * library layout whose progress callback drives the shared _progress bar, and then fit the
 * document to the result. The Tag property carries different meanings in different samples: float
 * fill levels in the vessels animation and gender strings in the family tree.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.IO;

namespace FCDemoNET
{
	public partial class MainForm : System.Windows.Forms.Form
	{
        // FIND PATH
        private void
        OnFindAllPathsBtn(object sender, System.EventArgs e)
        {
            // FindAllPaths below takes Boxes[0] as start and Boxes[1] as end, so any selection
            // count other than two returns before indexing.
            if (_flowChart.Selection.Boxes.Count != 2)
            {
                MessageBox.Show(this, "Select exactly two nodes!");
                return;
            }

            // Clear coloring
            foreach (MindFusion.FlowChartX.Arrow link in _flowChart.Arrows)
            {
                // Resetting every arrow first keeps colors from an earlier search from mixing with
                // this result; the other path and cycle handlers open with the same reset.
                link.FrameColor = Color.Black;
                link.FillColor = Color.BlanchedAlmond;
            }

            MindFusion.FlowChartX.PathCollection paths =
                MindFusion.FlowChartX.PathFinder.FindAllPaths(
                _flowChart,
                _flowChart.Selection.Boxes[0],
                _flowChart.Selection.Boxes[1]);

            if (paths.Count > 0)
            {
                MessageBox.Show("Found a total of " + paths.Count + " different paths.");
                foreach (MindFusion.FlowChartX.Path aPath in paths)
                {
                    // Red stays below 250 and green and blue below 150, giving each path its own
                    // fairly dark frame color; a link shared by several paths keeps the color of
                    // the last path that covers it.
                    Color color = Color.FromArgb(_random.Next(250), _random.Next(150), _random.Next(150));
                    // The fill halves each channel of the frame color with integer division and
                    // uses alpha 175, so a frame of (200, 100, 60) gets a semi-transparent fill of
                    // (100, 50, 30).
                    Color fillColor = Color.FromArgb(175, color.R / 2, color.G / 2, color.B / 2);                    
                    foreach (MindFusion.FlowChartX.Arrow link in aPath.Links)
                    {
                        link.FrameColor = color;
                        link.FillColor = fillColor;
                    }
                }
            }
            else
            {
                MessageBox.Show(this, "No path found!");
            }
        }

        private void
        OnFindCycleBtn(object sender, System.EventArgs e)
        {
            if (_flowChart.Selection.Boxes.Count != 1)
            {
                MessageBox.Show(this, "Select exactly one node!");
                return;
            }

            // Clear coloring
            foreach (MindFusion.FlowChartX.Arrow link in _flowChart.Arrows)
            {
                link.FrameColor = Color.Black;
                link.FillColor = Color.BlanchedAlmond;
            }


            // This FindCycle overload receives the selected box; a null result leads to the
            // message instead of any coloring.
            MindFusion.FlowChartX.Path path =
                MindFusion.FlowChartX.PathFinder.FindCycle(
                _flowChart,
                _flowChart.Selection.Boxes[0]);

            if (path != null)
            {
                foreach (MindFusion.FlowChartX.Arrow link in path.Links)
                {
                    // Only the frame turns red; the fill keeps the almond value from the reset.
                    link.FrameColor = Color.Red;
                }
            }
            else
            {
                MessageBox.Show("Cycle not found!");
            }
        }

        private void
        OnFindAllCyclesBtn(object sender, System.EventArgs e)
        {
            // Clear coloring
            foreach (MindFusion.FlowChartX.Arrow link in _flowChart.Arrows)
            {
                link.FrameColor = Color.Black;
                link.FillColor = Color.BlanchedAlmond;
            }

            MindFusion.FlowChartX.PathCollection paths =
                MindFusion.FlowChartX.PathFinder.FindAllCycles(_flowChart);

            if (paths.Count > 0)
            {
                MessageBox.Show("Found a total of " + paths.Count + " different cycles.");
                foreach (MindFusion.FlowChartX.Path aPath in paths)
                {
                    // Unlike the all-paths handler, only the frame color is randomized here, so
                    // fills keep the reset value.
                    Color color = Color.FromArgb(_random.Next(250), _random.Next(150), _random.Next(150));
                    foreach (MindFusion.FlowChartX.Arrow link in aPath.Links)
                    {
                        link.FrameColor = color;
                    }
                }
            }
            else
            {
                MessageBox.Show("No cycle found within the graph!");
            }
        }

        private void
        OnDetectCycleBtn(object sender, System.EventArgs e)
        {
            // Clear coloring
            foreach (MindFusion.FlowChartX.Arrow link in _flowChart.Arrows)
            {
                link.FrameColor = Color.Black;
                link.FillColor = Color.BlanchedAlmond;
            }


            // The overload without a box searches the whole chart and returns one cycle or null.
            MindFusion.FlowChartX.Path path =
                MindFusion.FlowChartX.PathFinder.FindCycle(_flowChart);

            if (path != null)
            {
                foreach (MindFusion.FlowChartX.Arrow link in path.Links)
                {
                    link.FrameColor = Color.Red;
                }
            }
            else
            {
                MessageBox.Show("No cycle found within the graph!");
            }
        }

        private void	OnPurchaseBtn(object sender, System.EventArgs e)
        {
            try
            {
                // The path is _appPath concatenated directly with the file name, so _appPath must
                // end with a directory separator for the page to be found.
                System.Diagnostics.Process.Start(_appPath + @"Purchase.htm");
            }
            catch (System.ComponentModel.Win32Exception)
            {
                // A Win32Exception, such as when no program can open the file, falls back to
                // telling the user which path to open by hand; any other exception type
                // propagates.
                MessageBox.Show(this, "Open " + _appPath + "Purchase.htm in a web browser.", "Purchase");
            }
        }

        private void OnAnimateBtn(object sender, System.EventArgs e)
        {
            // Each tick runs OnVesselsTimer, which stops this timer itself once a tick changes
            // nothing.
            _vesselsTimer.Start();
        }

        private void 
        OnVesselsTimer(object sender, System.EventArgs e)
        {
            // The list index is cast straight to the Step enum, so the list's item order must
            // match the enum values.
            Step step = (Step)_stepsList.SelectedIndex;
            int section = _tab.SelectedIndex;

            // Outside the arrows step on tab index 4 the tick returns at once; the timer keeps
            // running but changes nothing until that view is shown again.
            if (step != Step.Arrows || section != 4) 
                return;

            bool updated = false;

            foreach (MindFusion.FlowChartX.Arrow link in _flowChart.Arrows)
            {
                // Tags hold boxed floats from 0 to 100 used as fill levels; the float unboxing
                // casts throw InvalidCastException if an arrow or its origin holds anything else,
                // including null or a boxed double.
                float linkMix = (float)(link.Tag);
                float originMix = (float)(link.Origin.Tag);

                // An arrow advances while partly filled, or starts once its origin has reached
                // exactly 100; an empty arrow behind a partly filled origin keeps waiting.
                if ((linkMix < 100 && linkMix > 0) || (linkMix == 0 && originMix == 100))
                {
                    updated = true;
                    // Each tick adds a random amount from 0 up to under 3, so an arrow needs at
                    // least 34 ticks to go from 0 to 100.
                    linkMix += (float)_random.NextDouble() * 3;
                }

                // Clamping to exactly 100 matters because the start test above and the box pass
                // below compare with 100 by equality.
                if (linkMix > 100)
                    linkMix = 100;

                link.Tag = linkMix;
            }

            foreach (MindFusion.FlowChartX.Box box in _flowChart.Boxes)
            {
                float boxMix = (float)(box.Tag);
                // A full box is skipped, but its Tag is still written back unchanged below.
                if (boxMix < 100)
                {
                    foreach (MindFusion.FlowChartX.Arrow link in box.IncomingArrows)
                    {
                        float linkMix = (float)(link.Tag);

                        // Only fully filled incoming arrows pour into the box, each adding 0.5 per
                        // tick, so a box fed by two full arrows fills twice as fast as one fed by
                        // a single arrow.
                        if (linkMix == 100 && boxMix < 100)
                        {
                            updated = true;

                            // The origin is cast to Box, so an arrow coming from a table would
                            // throw here.
                            Color originColor = ((MindFusion.FlowChartX.Box)link.Origin).FillColor;
                            Color boxColor = box.FillColor;

                            float linkWeight = 0.5f;
                            // Weighted average of the current color (weight boxMix) and the origin
                            // color (weight 0.5): at boxMix 0 the box takes the origin color
                            // outright; at boxMix 0.5 with box red 100 and origin red 200, r =
                            // 100*0.5/1 + 200*0.5/1 = 150; higher levels let each new half step
                            // shift the color less.
                            int r = (int)(boxColor.R * boxMix / (boxMix + linkWeight) + originColor.R * linkWeight / (boxMix + linkWeight));
                            int g = (int)(boxColor.G * boxMix / (boxMix + linkWeight) + originColor.G * linkWeight / (boxMix + linkWeight));
                            int b = (int)(boxColor.B * boxMix / (boxMix + linkWeight) + originColor.B * linkWeight / (boxMix + linkWeight));

                            box.FillColor = Color.FromArgb(r, g, b);

                            // Half steps are exact in float, so a level that starts on a multiple
                            // of 0.5 reaches exactly 100 after enough steps, and the break then
                            // ends pouring into this box.
                            boxMix += linkWeight;
                            if (boxMix == 100)
                                break;
                        }
                    }
                }
                box.Tag = boxMix;
            }

            // A tick in which no arrow or box changed means the flow has settled; the timer is
            // stopped before the modal message box, whose message loop would otherwise keep
            // delivering ticks and showing more boxes.
            if (!updated)
            {
                _vesselsTimer.Stop();
                MessageBox.Show("Boom!");
            }

            // Levels and colors are set directly on the items, so the chart is invalidated to
            // repaint them.
            _flowChart.Invalidate();
        }

        private void 
        OnTracePath(object sender, System.EventArgs e)
        {
            // With no path assigned the tick does nothing, and the step counter stays where it is.
            if (_tracePath == null) 
                return;

            MindFusion.FlowChartX.Arrow arrow;
            // _tracePathStep marks the head of a moving trail and runs past the end of the path so
            // the trail can fade out, hence the range check before indexing.
            if (_tracePathStep >= 0 &&
                _tracePathStep < _tracePath.Count)
            {
                arrow = _tracePath[_tracePathStep];

                arrow.PenColor = Color.FromArgb(255, 0, 0);
                arrow.PenWidth = 0.4f;
            }

            int i, intensity;
            // The _tracePathDisp arrows behind the head fade toward black: with _tracePathDisp 3
            // and head 5, arrow 4 gets red 191 and width 0.4, arrow 3 gets 127 and 0.3, arrow 2
            // gets 63 and 0.2.
            for (i = _tracePathStep - 1; i >= _tracePathStep - _tracePathDisp; i--)
            {
                if (i >= 0 && i < _tracePath.Count)
                { 
                    arrow = _tracePath[i];

                    intensity = ((_tracePathDisp - (_tracePathStep - i) + 1) * 255) / 4;
                    arrow.PenColor = Color.FromArgb(intensity, 0, 0);
                    arrow.PenWidth = Math.Max(0f, 0.5f - 0.1f * (_tracePathStep - i));
                }
            }

            // The arrow just behind the tail of the trail returns to black with width 0, so only
            // the head and its trail stand out; with head 5 and a trail of 3 that is arrow 1.
            int prevIndex = _tracePathStep - _tracePathDisp - 1;
            if (prevIndex >= 0 && prevIndex < _tracePath.Count) 
            {
                arrow = _tracePath[prevIndex];

                arrow.PenColor = Color.Black;
                arrow.PenWidth = 0;
            }

            // The timer stops once the head is _tracePathDisp positions past the last arrow, which
            // is the tick that resets the last arrow to black; the counter is still incremented
            // afterwards.
            if (_tracePathStep >= _tracePath.Count + _tracePathDisp)
            {
                _tracePathTimer.Stop();
            }

            _tracePathStep++;
        }

        private void
        OnERMTimer(object sender, System.EventArgs e)
        {
            MindFusion.FlowChartX.Box box;
            // The box is looked up with FindBox(2) on every tick; if it is missing, the counter
            // still advances and the timer still stops at 10.
            box = _flowChart.FindBox(2);
            if (box != null)
            {
                // Frame and text alpha grow by 25 per tick and fill alpha by 12, keeping the RGB
                // of the highlight colors: steps 0 to 9 give frame alpha 0 to 225 and fill alpha 0
                // to 108, fading the box in.
                box.FrameColor = 
                    Color.FromArgb(25 * _animSteps, SystemColors.Highlight);

                box.FillColor = 
                    Color.FromArgb(12 * _animSteps, box.FrameColor);

                box.TextColor = 
                    Color.FromArgb(25 * _animSteps, SystemColors.HighlightText);
            }

            _animSteps++;

            // After ten ticks the box is selected and the timer stops; _animSteps is left at 10.
            if (_animSteps == 10)
            {
                if (box != null) 
                    box.Selected = true;
                _ermTimer.Stop();
            }
        }

        // TOUR
        private void	TakeATourBtn(object sender, System.EventArgs e)
        {
            // The chart is handed to the dialog before ShowDialog, which blocks until the dialog
            // closes.
            TourForm dlg = new TourForm();
            dlg.TheChart = _flowChart;
            dlg.ShowDialog(this);
        }

        // LIST DRAG
        private void	OnListMouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            // -1 means no list item is selected; otherwise the item object itself becomes the drag
            // data, offered for copy only.
            if (_dragList.SelectedIndex != -1)
            {
                DoDragDrop(_dragList.Items[_dragList.SelectedIndex], DragDropEffects.Copy);
            }
        }

        // PICTURE DRAG
        private void	OnPictureMouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            // The picture's Image object itself is the drag payload, offered for copy only.
            DoDragDrop(_dragPicture.Image, DragDropEffects.Copy);
        }

        // GENDER CHANGE
        private void	OnGenderChanged(object sender, System.EventArgs e)
        {
            // With no selected box there is nothing to tag; with several selected, only the first
            // is changed.
            if (_flowChart.Selection.Boxes.Count == 0)
            {
                return;
            }
            MindFusion.FlowChartX.Box box = _flowChart.Selection.Boxes[0];
            // Index 0 clears the Tag, and 1 and 2 store the gender strings; any other index,
            // including -1 for no selection, leaves the Tag as it was.
            switch (_genderCombo.SelectedIndex)
            {
                case 0:
                    box.Tag = null;
                    break;
                case 1:
                    box.Tag = "male";
                    break;
                case 2:
                    box.Tag = "female";
                    break;
                default:
                    break;
            }
        }

        // ADD PERSON
        private void	AddPersonBtn(object sender, System.EventArgs e)
        {
            AddPersonForm addPersonForm	=	new AddPersonForm();
            if	(addPersonForm.ShowDialog(this)	==	DialogResult.OK)
            {
                // create boxes
                MindFusion.FlowChartX.Box personBox	 = _flowChart.CreateBox(10, 10, 20, 25);
                // Coordinates are fixed, so each new person appears at the same spot, with the
                // dates box starting at x 30 where the 20-wide person box ends.
                MindFusion.FlowChartX.Box datesBox	 = _flowChart.CreateBox(30, 10, 40, 25);

                // group them
                MindFusion.FlowChartX.Group	group	=	_flowChart.CreateGroup(personBox);
                // The person box is the group's main object and the dates box is attached at
                // corner 1 so it follows the person box; only the person box gets the Move handle,
                // and the dates box is locked.
                group.AttachToCorner(datesBox, 1);

                // setup the handles and appearance
                personBox.EnabledHandles	=	MindFusion.FlowChartX.Handles.Move;
                personBox.Picture	=	addPersonForm.PersonImage;
                personBox.PicturePos	=	MindFusion.FlowChartX.ImageAlign.Fit;
                datesBox.Locked	=	true;
                datesBox.Picture	=	_backgroundImageList.Images[0];
                datesBox.PicturePos	=	MindFusion.FlowChartX.ImageAlign.Stretch;
                // Name and dates appear on two lines of the dates box.
                datesBox.Text	=	addPersonForm.PersonName + "\n" + addPersonForm.PersonDates;
            }
        }

        // OUTGOING
        private void	OutgoingBtn(object sender, System.EventArgs e)
        {
            // The Selection.Boxes[0] read below needs CheckAndClear to return true; on false the
            // handler changes nothing.
            if	(!CheckAndClear())
            {
                return;
            }
            MindFusion.FlowChartX.Box	box	=	_flowChart.Selection.Boxes[0];
            // Each outgoing arrow gets its own new pen; CompoundArray {0, 0.3, 0.7, 1} draws two
            // solid bands across the pen width, 0 to 0.3 and 0.7 to 1, so the arrow shows as a
            // blue double line.
            foreach (MindFusion.FlowChartX.Arrow arrow in box.OutgoingArrows)
            {
                // style the pen
                MindFusion.FlowChartX.Pen	pen	=	new MindFusion.FlowChartX.Pen(Color.Blue, 1);
                pen.CompoundArray	=	new float[4] {0f, 0.3f, 0.7f, 1};
                arrow.Pen	=	pen;
            }
            // refresh
            _flowChart.Invalidate();
        }

        // CHILDREN
        private void	ChildrenBtn(object sender, System.EventArgs e)
        {
            if	(!CheckAndClear())
            {
                return;
            }
            MindFusion.FlowChartX.Box	box	=	_flowChart.Selection.Boxes[0];
            foreach (MindFusion.FlowChartX.Arrow arrow in box.OutgoingArrows)
            {
                // Destination is cast to Box, so an arrow ending at a table would throw
                // InvalidCastException; the six-value array below draws three bands, 0 to 0.2, 0.4
                // to 0.6 and 0.8 to 1, giving each child a triple outline of width 2.
                MindFusion.FlowChartX.Box child	=	(MindFusion.FlowChartX.Box)arrow.Destination;
                // style the pen
                MindFusion.FlowChartX.Pen	pen	=	new MindFusion.FlowChartX.Pen(Color.Blue, 2);
                pen.CompoundArray	=	new float[6] {0f, 0.2f, 0.4f, 0.6f, 0.8f, 1};
                child.Pen	=	pen;
            }
            // refresh
            _flowChart.Invalidate();
        }

		// PARENTS
		private void	ParentsBtn(object sender, System.EventArgs e)
		{
            if	(!CheckAndClear())
            {
                return;
            }
            MindFusion.FlowChartX.Box	box	=	_flowChart.Selection.Boxes[0];
            foreach (MindFusion.FlowChartX.Arrow arrow in box.IncomingArrows)
            {
                // Same triple-band pen as for children, applied to the origin box of each incoming
                // arrow; the cast to Box carries the same requirement.
                MindFusion.FlowChartX.Box parent	=	(MindFusion.FlowChartX.Box)arrow.Origin;
                // style the pen
                MindFusion.FlowChartX.Pen	pen	=	new MindFusion.FlowChartX.Pen(Color.Blue, 2);
                pen.CompoundArray	=	new float[6] {0f, 0.2f, 0.4f, 0.6f, 0.8f, 1};
                parent.Pen	=	pen;
            }
            // refresh
            _flowChart.Invalidate();
		}

        // INCOMING
        private void	IncomingBtn(object sender, System.EventArgs e)
        {
            if	(!CheckAndClear())
            {
                return;
            }
            MindFusion.FlowChartX.Box	box	=	_flowChart.Selection.Boxes[0];
            // Mirrors the outgoing handler for incoming arrows, with the same double-line pen.
            foreach (MindFusion.FlowChartX.Arrow arrow in box.IncomingArrows)
            {
                // style the pen
                MindFusion.FlowChartX.Pen	pen	=	new MindFusion.FlowChartX.Pen(Color.Blue, 1);
                pen.CompoundArray	=	new float[4] {0f, 0.3f, 0.7f, 1};
                arrow.Pen	=	pen;
            }
            // refresh
            _flowChart.Invalidate();
		}

        // SUCCESSORS
        private void	SuccessorsBtn(object sender, System.EventArgs e)
        {
		    if	(!CheckAndClear())
		    {
			    return;
		    }
            MindFusion.FlowChartX.Box	box	=	_flowChart.Selection.Boxes[0];
           
            // init the colls
            MindFusion.FlowChartX.BoxCollection	visitedNodes	=	new MindFusion.FlowChartX.BoxCollection();

            // A new, empty collection is created on each click and passed to VisitSuccessors as
            // its visited set, so nothing from earlier clicks carries over.
            VisitSuccessors(box, visitedNodes);
        }

        // PREDECESSORS
        private void	PredecessorsBtn(object sender, System.EventArgs e)
        {
		    if	(!CheckAndClear())
		    {
			    return;
		    }
            MindFusion.FlowChartX.Box	box	=	_flowChart.Selection.Boxes[0];

            MindFusion.FlowChartX.BoxCollection	visitedNodes	=	new MindFusion.FlowChartX.BoxCollection();
            // As with successors, a new empty visited set is created per click.
            VisitPredecessors(box, visitedNodes);
        }

        // ADD PATIENT
        private void	AddPatientBtn(object sender, System.EventArgs e)
        {
            AddPatientForm addPatientForm	=	new AddPatientForm();
            if	(addPatientForm.ShowDialog(this)	==	DialogResult.OK)
            {

                // Add info to 'Patients' table
                MindFusion.FlowChartX.Table	tbl	=	null;
                // The first table whose caption is exactly "Patients" gets the new row; without
                // such a table no row, card or group is created.
                foreach (MindFusion.FlowChartX.Table t in _flowChart.Tables)
                {
                    if (t.Caption == "Patients")
                    {
                        tbl	=	t;
                        break;
                    }
                }
                if	(tbl	!=	null)
                {
                    // AddRow returns the new row's index, used to put the patient name into column
                    // 0.
                    int	i	=	tbl.AddRow();
                    tbl[0, i].Text	=	addPatientForm.PatientName;

                    // Shape
                    byte[] bytes	=	new byte[] 
                        {5, 0, 50, 0, 55, 10, 95, 10, 100, 20, 100, 90, 95, 100, 5, 100, 0, 90, 0, 10};

                    // x is fixed at 50 and y moves down 4 units per table already in the chart, so
                    // 2 tables give y = 14; each card adds one more table below, so the next card
                    // lands 4 units lower.
                    int	x	=	50;
                    int y = 6 + _flowChart.Tables.Count * 4;

                    // Create group
                    MindFusion.FlowChartX.Box box	=	_flowChart.CreateBox(x, y, 100, 50);
                    box.Style = MindFusion.FlowChartX.BoxStyle.Custom;
                    // The byte array is handed to ShapeTemplate as the custom outline of the
                    // card's background box.
                    box.Shape	=	new MindFusion.FlowChartX.ShapeTemplate(bytes);
                    box.Picture	=	this._backgroundImageList2.Images[0];
                    box.PicturePos	=	MindFusion.FlowChartX.ImageAlign.Stretch;
                    box.EnabledHandles	=	MindFusion.FlowChartX.Handles.Move;

                    // patient name box
                    MindFusion.FlowChartX.Box patientName	= _flowChart.CreateBox(x+2, y+1, 40, 5);
                    patientName.Text	=	addPatientForm.PatientName;
                    patientName.Transparent	=	true;
                    // GraphicsUnit.World gives the 3.8 size in the chart's own units rather than
                    // in points.
                    patientName.Font	=	new Font(_flowChart.Font.FontFamily, 3.8F, FontStyle.Bold, GraphicsUnit.World);
                    patientName.Locked	=	true;

                    // notes table
                    MindFusion.FlowChartX.Table	notes = _flowChart.CreateTable(x+60, y+12, 38, 32);
                    notes.Locked = true;
                    // An empty caption with height 0, no scrolling, single cell frames and 4-unit
                    // rows make the notes table a plain grid inside the card.
                    notes.Caption = "";
                    notes.Scrollable = false;
                    notes.FillColor = Color.GhostWhite;
                    notes.CaptionHeight = 0;
                    notes.CellFrameStyle = MindFusion.FlowChartX.CellFrameStyle.CFS_Single;
                    notes.RowHeight = 4;

                    // patient date box
                    MindFusion.FlowChartX.Box patientDate	= _flowChart.CreateBox(x+32, y+10, 26, 10);
                    patientDate.Text	=	addPatientForm.PatientDate;
                    patientDate.Transparent = true;
                    patientDate.Locked = true;

                    // patient address box
                    MindFusion.FlowChartX.Box patientAddress	= _flowChart.CreateBox(x+32, y+22, 26, 20);
                    patientAddress.Text	= addPatientForm.PatientAddress;
                    patientAddress.Transparent	=	true;
                    patientAddress.Locked	=	true;

                    // patient box
                    MindFusion.FlowChartX.Box	patient	= _flowChart.CreateBox(x+2, y+10, 28, 36);
                    patient.Picture	=	addPatientForm.PatientImage;
                    patient.PicturePos	=	MindFusion.FlowChartX.ImageAlign.Fit;
                    patient.Transparent	=	true;
                    patient.Locked	=	true;

                    // logo box
                    MindFusion.FlowChartX.Box	logo = _flowChart.CreateBox(x+60, y+6, 1, 1);
                    logo.Picture	=	this._frameImageList.Images[8];
                    logo.Transparent	=	true;
                    logo.FillColor	=	Color.FromArgb(254, 253, 252);
                    // The logo box starts at 1 by 1 and FitSizeToPicture then resizes it to its
                    // image.
                    logo.FitSizeToPicture();
                    logo.Locked	=	true;

                    // put items into group
                    MindFusion.FlowChartX.Group	group	=	_flowChart.CreateGroup(box);
                    group.AttachToCorner(patientName, 0);
                    group.AttachToCorner(notes, 0);
                    group.AttachToCorner(patientDate, 0);
                    group.AttachToCorner(patientAddress, 0);
                    group.AttachToCorner(patient, 0);
                    group.AttachToCorner(logo, 0);
                    group.Visible	=	false;
                }
            }
        }

        // LAYOUT
        private void	OnLayoutBtn(object sender, System.EventArgs e)
        {
            MindFusion.FlowChartX.ChartObject	root	=	null;
		    if (_flowChart.Selection.Boxes.Count > 0)
		    {
			    // With a selected box it becomes the tree root, and root != null passes true as
			    // the flag after the spacings; with no selection root stays null and that flag is
			    // false.
			    root = _flowChart.Selection.Boxes[0];
		    }
            // compute gaps
            double	levelSpacing	=	10;
            double	itemSpacing		=	10;
            try
            {
                // An empty or non-numeric entry makes double.Parse throw and the catch restores
                // 10; the item spacing below works the same way.
                levelSpacing	=	double.Parse(_levelSpacingEdit.Text);
            }
            catch
            {
                levelSpacing	=	10;
            }
            try
            {
                itemSpacing	=	double.Parse(_itemSpacingEdit.Text);
            }
            catch
            {
                itemSpacing = 10;
            }
            // The three combo indices are cast straight to the layout enums, so each combo's item
            // order must match its enum's values.
            MindFusion.FlowChartX.LayoutSystem.TreeLayout	layout	=	new MindFusion.FlowChartX.LayoutSystem.TreeLayout(
                (MindFusion.FlowChartX.Node)root, 
                (MindFusion.FlowChartX.LayoutSystem.TreeLayoutType)_typeCombo.SelectedIndex,
                false,
                (MindFusion.FlowChartX.LayoutSystem.TreeLayoutArrowType)_arrowsCombo.SelectedIndex,
                (MindFusion.FlowChartX.LayoutSystem.TreeLayoutDirection)_directionCombo.SelectedIndex,
                (float)levelSpacing, (float)itemSpacing, root!=null, 10, 10, false);
            layout.Arrange(_flowChart);
        }

        private void	OnLayout2Btn(object sender, System.EventArgs e)
        {
		    int iterations = 100;
		    float desiredDistance = 15;
		    // Unparseable input falls back to 100 iterations and a distance of 15.
		    try
		    {
			    iterations	=	int.Parse(_iterationsEdit.Text);
		    }
		    catch
		    {
			    iterations = 100;
		    }
		    try
		    {
			    desiredDistance	=	float.Parse(_nodeDistanceEdit.Text);
		    }
		    catch
		    {
			    desiredDistance = 15;
		    }

            MindFusion.FlowChartX.LayoutSystem.SpringLayout springLayout =
                new MindFusion.FlowChartX.LayoutSystem.SpringLayout(
                iterations, desiredDistance, true, true);

            // Arrange runs on the UI thread, so progress is shown through OnLayoutProgress, which
            // repaints the bar itself.
            springLayout.Progress = new MindFusion.FlowChartX.LayoutSystem.LayoutProgress(this.OnLayoutProgress);

            // Only a Box as the active object becomes the root; any other active object leaves
            // Root unset.
            if (_flowChart.ActiveObject is MindFusion.FlowChartX.Box)
                springLayout.Root = _flowChart.ActiveObject as MindFusion.FlowChartX.Box;

            _progress.Minimum = 0;
            _progress.Value = 0;
            _progress.Show();

            springLayout.Arrange(_flowChart);

            _progress.Hide();

		    // The document is fitted around the arranged items before the coloring pass.
		    _flowChart.FitDocToObjects(5, false);

            // color the boxes by their vertical position
            MindFusion.FlowChartX.BoxCollection boxes = _flowChart.Boxes;
            // boxes[0] seeds the bounding rectangle below, so an empty chart must return here.
            if (boxes.Count == 0)
                return;

            RectangleF bounds = boxes[0].BoundingRect;
            foreach (MindFusion.FlowChartX.Box box in boxes)
            {
                bounds = MindFusion.FlowChartX.Utilities.unionRects(bounds, box.BoundingRect);
            }

            float height = bounds.Height;
            foreach (MindFusion.FlowChartX.Box box in boxes)
            {
                // Each box is colored by how far its top edge lies below the top of the union
                // rectangle: the top box gets (0, 200, 120), and one halfway down gets red 127,
                // green 225 and blue 0; Min and Max keep every channel within 0 to 255.
                int green = Math.Min(255, 200 + (int)(50 * (box.BoundingRect.Top - bounds.Top) / height));
                int red = Math.Min(255, (int)(255 * (box.BoundingRect.Top - bounds.Top) / height));
                box.FillColor = Color.FromArgb(red, green, Math.Max(0, 120 - red));
            }
        }

		private void	OnLayout3Btn(object sender, System.EventArgs e)
		{
			int	depth = 5;
			try
			{
				// Depth falls back to 5 when the text does not parse.
				depth	=	int.Parse(_depthEdit.Text);
			}
			catch
			{
				depth = 5;
			}

			// add file-system hierarchy to this chart
			_flowChart.ClearAll();
			// The chart is cleared first; the directory walk starts at the file-system root, and
			// any exception it throws is swallowed, so the nodes created before a failure are
			// still laid out.
			try
			{
				EnumDirectoryInfo(new DirectoryInfo(@"/"), null, depth);
			}
			catch
			{
			}

			// set the wait cursor and comply
			this.Cursor	=	Cursors.WaitCursor;
			// The wait cursor is set on both the form and the chart because Arrange blocks the UI
			// thread; both are reset to Default at the end.
			_flowChart.Cursor	=	Cursors.WaitCursor;
			// No root is passed; the Branch type, downward direction, level gap 10 and item gap 0
			// are fixed here instead of being read from the form.
			MindFusion.FlowChartX.LayoutSystem.TreeLayout layout	=	new MindFusion.FlowChartX.LayoutSystem.TreeLayout(
			null, MindFusion.FlowChartX.LayoutSystem.TreeLayoutType.Branch, false, 
			MindFusion.FlowChartX.LayoutSystem.TreeLayoutArrowType.None, 
			MindFusion.FlowChartX.LayoutSystem.TreeLayoutDirection.Down, 10, 0, false, 5, 5, true);

            layout.Progress = new MindFusion.FlowChartX.LayoutSystem.LayoutProgress(this.OnLayoutProgress);

            _progress.Minimum = 0;
            _progress.Value = 0;
            _progress.Show();

            layout.Arrange(_flowChart);

            _progress.Hide();

			// resize and align
			_flowChart.FitDocToObjects(5, false);
			// bring into view one node
			if (_flowChart.Boxes.Count > 0)
			{
				// The count check avoids indexing an empty chart when the walk produced no boxes.
				_flowChart.BringIntoView(_flowChart.Boxes[0]);
			}
			_flowChart.ZoomToFit();
            
			// comply
			_flowChart.Cursor	=	Cursors.Default;
			this.Cursor	=	Cursors.Default;
		}

        private void OnLayoutProgress(int current, int total)
        {
            // Maximum is set before Value because ProgressBar.Value throws
            // ArgumentOutOfRangeException outside Minimum to Maximum; Refresh repaints at once,
            // since the running layout keeps the message loop from painting.
            _progress.Maximum = total;            
            _progress.Value = current;
            _progress.Refresh();
        }

        private void	OnLayout4Btn(object sender, System.EventArgs e)
        {
            MindFusion.FlowChartX.LayoutSystem.LayeredLayout	layout	=	new MindFusion.FlowChartX.LayoutSystem.LayeredLayout();
            float	layerDistance	=	10;
            float	nodeDistance	=	20;
            // Unparseable input falls back to a layer distance of 10 and a node distance of 20.
            try
            {
                layerDistance	=	float.Parse(_levelSpacingEdit2.Text);
            }
            catch
            {
                layerDistance	=	10;
            }
            try
            {
                nodeDistance	=	float.Parse(_nodeSpacingEdit.Text);
            }
            catch
            {
                nodeDistance	=	20;
            }
            layout.LayerDistance	=	layerDistance;
            layout.NodeDistance	=	nodeDistance;
            layout.XGap	=	5;
            layout.YGap	=	5;
            layout.SplitLayers	=	true;
            layout.Orientation	=	_verticalRadio.Checked ? MindFusion.FlowChartX.LayoutSystem.Orientation.Vertical : MindFusion.FlowChartX.LayoutSystem.Orientation.Horizontal;
            // ArrowsCompactFactor is 0.65 when the compact box is checked and 1 otherwise.
            layout.ArrowsCompactFactor	=	_compactCheck.Checked ? 0.65f : 1 ;
            layout.TimeLimit	=	10000;

            layout.Progress = new MindFusion.FlowChartX.LayoutSystem.LayoutProgress(this.OnLayoutProgress);

            // As in the spring layout, only an active Box becomes the root.
            if (_flowChart.ActiveObject is MindFusion.FlowChartX.Box)
                layout.Root = _flowChart.ActiveObject as MindFusion.FlowChartX.Box;

            _progress.Minimum = 0;
            _progress.Value = 0;
            _progress.Show();

            layout.Arrange(_flowChart);

            _progress.Hide();

            // After arranging, the document is fitted to the items and the view is zoomed to show
            // them all.
            _flowChart.FitDocToObjects(5, false);
            _flowChart.ZoomToFit();
        }
    }
}
