using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using CytaVik.Toolkit.MathTools;

namespace BladeScanRT.Controls.BladeSectionViewCtrl
{
    /// <summary>
    /// The Windows Forms side of BladeSectionViewCtrl: a WAISectionViewBox filling the control that shows one
    /// section's convex and concave flanks and its slow zones at the nose (LE) and tail (TE).
    /// </summary>
    public class BladeSectionView : UserControl
    {
        private BladeSectionData m_SectionData;
        private double m_SlowZoneRadius;
        private bool m_Flipped;

        public BladeSectionView()
        {
            MySectionView = new WAISectionViewBox { Dock = DockStyle.Fill, FullSectionScan = true };
            Controls.Add(MySectionView);
        }

        public WAISectionViewBox MySectionView { get; }

        /// <summary>The section shown; setting it draws it again.</summary>
        public BladeSectionData SectionData
        {
            get => m_SectionData;
            set
            {
                m_SectionData = value;
                drawSection();
            }
        }

        /// <summary>The radius of the slow-down zones at the nose and tail (the slow-speed zones take its percentage).</summary>
        public double SlowZoneRadius
        {
            get => m_SlowZoneRadius;
            set
            {
                m_SlowZoneRadius = value;
                drawSection();
            }
        }

        /// <summary>The largest radius a zone may be dragged to.</summary>
        public double MaxCPCircleRadius
        {
            get => MySectionView.MaxPickupCircleRadius;
            set => MySectionView.MaxPickupCircleRadius = value;
        }

        /// <summary>Shows the zone circles.</summary>
        public bool ShowSpeedZonePercentage
        {
            get => MySectionView.EnableShowFastSlowZoneCircles;
            set
            {
                MySectionView.EnableShowFastSlowZoneCircles = value;
                MySectionView.Invalidate();
            }
        }

        /// <summary>Mirrors the section about the Y axis (or back), so that its other side faces the viewer.</summary>
        public void flip()
        {
            m_Flipped = !m_Flipped;
            drawSection();
        }

        private void drawSection()
        {
            MySectionView.clearAll();
            if (m_SectionData != null && m_SectionData.TargetPoints.Count > 0)
            {
                MySectionView.add(curve("CV", MySectionView.ColorActiveCurve, BladeSectionDataManager.GetCVPoints(m_SectionData)));
                MySectionView.add(curve("CC", MySectionView.ColorInactiveCurve, BladeSectionDataManager.GetCCPoints(m_SectionData)));
                addZones("LE", m_SectionData.NosePoint);
                addZones("TE", m_SectionData.TailPoint);
            }
            MySectionView.Invalidate();
        }

        private Curve2D curve(string name, Color color, List<TargetPoint> points)
        {
            var curve = new Curve2D(name, color) { Mode = DrawMode.Curve };
            foreach (TargetPoint point in points)
            {
                curve.add(point2D(name, color, point));
            }
            return curve;
        }

        private void addZones(string end, TargetPoint point)
        {
            if (point == null || m_SlowZoneRadius <= 0) return;
            MySectionView.add(new Circle2D(end + "SLOWDOWNZONE", point2D(end, MySectionView.ColorUnselectedObject, point), m_SlowZoneRadius));
            MySectionView.add(new Circle2D(end + "SLOWSPEEDZONE", point2D(end, MySectionView.ColorUnselectedObject, point),
                m_SlowZoneRadius * MySectionView.SlowSpeedZonePercentage / 100.0));
        }

        private Point2D point2D(string name, Color color, TargetPoint point)
            => new Point2D(name, color, m_Flipped ? -point.X : point.X, point.Y);
    }
}
