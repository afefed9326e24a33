/*
 * These tests run the two section viewer controls and the 2D line-picking check. Show docks a
 * control in a 400 by 300 form, lets the form handle its pending messages, runs the test's job and
 * then renders the control to a bitmap, so painting runs on the state the job left. Section builds
 * the 8-point ellipse used by the nominals viewer, and mouse calls the control's protected mouse
 * handlers directly to drive the zoom window.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using BladeScanRT.Controls.BladeNominalsSectionViewCtrl;
using BladeScanRT.Controls.BladeSectionViewCtrl;
using CytaVik.CustomCommands.Blade;
using CytaVik.Toolkit.MathTools;
using Xunit;
using Line2D = BladeScanRT.Controls.BladeSectionViewCtrl.Line2D;
using Point2D = BladeScanRT.Controls.BladeSectionViewCtrl.Point2D;

namespace BladeScanRT.Tests
{
    // The section viewers are Windows Forms controls (hosted in WPF by the dialogs): they run under Mono and Xvfb.
    public class SectionViewerTests
    {
        private static BladeSection Section()
        {
            var section = new BladeSection("S1", 10) { NosePointIndex1 = 1, TailPointIndex1 = 5 };
            for (int i = 0; i < 8; i++)
            {
                double a = i * Math.PI / 4;
                section.Points.Add(new BladeSectionPoint(20 * Math.Cos(a), 5 * Math.Sin(a), 10, Math.Cos(a), Math.Sin(a), 0, -0.1, 0.1));
            }
            return section;
        }

        private static void Show(Control i_Control, Action i_Job)
        {
            using (var form = new Form { ClientSize = new Size(400, 300) })
            {
                i_Control.Dock = DockStyle.Fill;
                form.Controls.Add(i_Control);
                form.Show();
                // DoEvents lets the shown form handle its layout first, so the docked control has
                // its size before the job runs.
                Application.DoEvents();
                i_Job();
                using (var bitmap = new Bitmap(400, 300))
                {
                    // DrawToBitmap makes the control paint itself; the bitmap is only a target and
                    // is thrown away.
                    i_Control.DrawToBitmap(bitmap, new Rectangle(0, 0, 400, 300));
                }
                form.Close();
            }
        }

        [Fact]
        public void NominalsViewer_RemovesMarkedPointsAndReverses_KeepingNoseAndTailOnTheirPoints()
        {
            var view = new SectionViewWinFormCtrl();
            Show(view, () =>
            {
                BladeSection section = Section();
                BladeSectionPoint nose = section.Points[0], tail = section.Points[4];
                section.Points[0].IsMarked = true;
                section.Points[2].IsMarked = true;
                view.Section = section;
                Assert.False(view.MySectionViewBox.IsEmpty);

                // The marked nose stays; point 3 goes.
                view.removePoints();
                // 8 − 1 = 7: only the unmarked-nose pair's other marked point, index 2, is gone.
                // Because a point before the tail was removed, the tail's index drops from 5 to 4.
                Assert.Equal(7, section.PointCount);
                Assert.Same(nose, section.NosePoint1);
                Assert.Same(tail, section.TailPoint1);
                Assert.Equal(4, section.TailPointIndex1);

                view.reverseDirection();
                // Reversing 7 points moves the nose from index 1 to 7, while nose and tail keep
                // their positions.
                Assert.Equal(7, section.NosePointIndex1);
                Assert.True(section.NosePoint1.IsSamePosition(nose));
                Assert.True(section.TailPoint1.IsSamePosition(tail));

                view.flipAllVectors();
                Assert.Equal(-1.0, section.NosePoint1.I, 9);
            });
        }

        [Fact]
        public void NominalsViewer_ZoomsToTheWindowDrawnWithBothButtons()
        {
            var view = new SectionViewWinFormCtrl();
            Show(view, () =>
            {
                view.Section = Section();
                SectionViewBox box = view.MySectionViewBox;
                box.EnabledZoomWindow = true;   // as the nominal editor's SectionViewControl sets it
                double before = box.MyScalePercentage;
                // Pressing left and then right at the same spot starts the zoom window; moving
                // with both buttons to (150, 130) spans 50 by 30 pixels.
                mouse(box, "OnMouseDown", MouseButtons.Left, 100, 100);
                mouse(box, "OnMouseDown", MouseButtons.Right, 100, 100);
                Assert.True(box.ZoomWindowNow);
                mouse(box, "OnMouseMove", MouseButtons.Left | MouseButtons.Right, 150, 130);
                mouse(box, "OnMouseUp", MouseButtons.Right, 150, 130);
                // Releasing both buttons ends the window and applies the zoom: min(400/50, 300/30)
                // = min(8, 10) = 8.
                mouse(box, "OnMouseUp", MouseButtons.Left, 150, 130);
                Assert.False(box.ZoomWindowNow);
                // A 50 x 30 window in the 400 x 300 view: the scale grows by the tighter fit, 8 times.
                Assert.Equal(before * 8, box.MyScalePercentage, 6);
            });
        }

        [Fact]
        public void SectionViewer_PicksALineOnlyNearTheSegment()
        {
            var line = new Line2D(new Point2D(0, 0), new Point2D(10, 0));

            // (10.5, 0.5) lies past the end but within the tolerance of 1. (20, 0.5) is 0.5 from
            // the infinite line, yet it is refused, so the distance is measured to the segment.
            Assert.True(new Point2D(5, 0.5).isClosestTo(line, 1));
            Assert.True(new Point2D(10.5, 0.5).isClosestTo(line, 1));
            Assert.False(new Point2D(20, 0.5).isClosestTo(line, 1));
        }

        private static void mouse(Control i_Control, string i_Handler, MouseButtons i_Buttons, int i_X, int i_Y)
            => i_Control.GetType().GetMethod(i_Handler, System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)
                .Invoke(i_Control, new object[] { new MouseEventArgs(i_Buttons, 1, i_X, i_Y, 0) });

        [Fact]
        public void SectionViewer_DrawsBothFlanksAndTheZonesAtNoseAndTail()
        {
            var view = new BladeSectionView();
            Show(view, () =>
            {
                var data = new BladeSectionData("S1", 0) { NosePointIndex = 1, TailPointIndex = 5 };
                for (int i = 0; i < 8; i++)
                {
                    double a = i * Math.PI / 4;
                    data.AddPoint(new TargetPoint(new Point3(20 * Math.Cos(a), 5 * Math.Sin(a), 10), new Point3(Math.Cos(a), Math.Sin(a), 0)));
                }
                view.SlowZoneRadius = 6;
                view.SectionData = data;

                // With nose 1 and tail 5 among 8 points, each flank holds 5 points: 1..5 and 5, 6,
                // 7, 8, 1.
                Assert.Equal(5, view.MySectionView.searchCurve("CV").Count);
                Assert.Equal(5, view.MySectionView.searchCurve("CC").Count);
                // The leading-edge circle takes SlowZoneRadius 6. The trailing-edge circle is 3
                // here, half of that. The leading-edge center sits at the nose, x = 20.
                Assert.Equal(6.0, view.MySectionView.LeSlowDownCircle.Radius);
                Assert.Equal(3.0, view.MySectionView.TeSlowSpeedCircle.Radius);
                Assert.Equal(20.0, view.MySectionView.LeSlowDownCircle.Center.X);
            });
        }
    }
}
