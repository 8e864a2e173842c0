// Stand-in for the analog dial control SyreLix.External.AGauge that the QSB panel (DevicePanelQSB) and
// 004 MainForm use, written from the members they set and read. It draws a plain dial: base arc,
// ranges, major/minor/inter scale lines, scale numbers, captions and a needle for Value between
// MinValue and MaxValue. The indexed members (CapText, CapPosition, Range*) act on entry Cap_Idx or
// Range_Idx of the matching arrays.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace SyreLix.External
{
	public class AGauge : Control
	{
		public enum NeedleColorEnum { Gray, Red, Green, Blue, Yellow, Violet, Magenta }

		private float mValue, mMinValue, mMaxValue = 400;

		public AGauge()
		{
			SetStyle(ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint | ControlStyles.ResizeRedraw, true);
		}

		public float Value { get => mValue; set { mValue = value; Invalidate(); } }
		public float MinValue { get => mMinValue; set { mMinValue = value; Invalidate(); } }
		public float MaxValue { get => mMaxValue; set { mMaxValue = value; Invalidate(); } }
		/// <summary>
		/// Unlike the public AGauge, whose property setters redraw the control, this setter and
		/// those of the arc, ranges, scale lines, scale numbers, needle and caption positions only
		/// store the value; the gauge shows the change at its next paint, for instance after Value,
		/// MinValue, MaxValue or CapText is set, since those setters call Invalidate.
		/// </summary>
		public Point Center { get; set; } = new Point(100, 100);

		public int BaseArcStart { get; set; } = 135;
		public int BaseArcSweep { get; set; } = 270;
		public int BaseArcRadius { get; set; } = 80;
		public int BaseArcWidth { get; set; } = 2;
		public Color BaseArcColor { get; set; } = Color.Gray;

		public byte Cap_Idx { get; set; }
		public string[] CapsText { get; set; } = { "", "", "", "", "" };
		public Point[] CapsPosition { get; set; } = new Point[5];
		public Color[] CapColors { get; set; } = { Color.Black, Color.Black, Color.Black, Color.Black, Color.Black };
		public string CapText { get => CapsText[Cap_Idx]; set { CapsText[Cap_Idx] = value; Invalidate(); } }
		public Point CapPosition { get => CapsPosition[Cap_Idx]; set => CapsPosition[Cap_Idx] = value; }
		public float CaptionSize { get; set; } = 10;

		public NeedleColorEnum NeedleColor1 { get; set; } = NeedleColorEnum.Gray;
		public Color NeedleColor2 { get; set; } = Color.DimGray;
		public int NeedleRadius { get; set; } = 70;
		public int NeedleType { get; set; }
		public int NeedleWidth { get; set; } = 2;

		public byte Range_Idx { get; set; }
		public bool[] RangesEnabled { get; set; } = { false, true, false, false, false };
		public Color[] RangesColor { get; set; } = { Color.LightGreen, Color.Red, Color.Gray, Color.Gray, Color.Gray };
		public float[] RangesStartValue { get; set; } = { 0, 300, 0, 0, 0 };
		public float[] RangesEndValue { get; set; } = { 300, 400, 0, 0, 0 };
		public int[] RangesInnerRadius { get; set; } = { 70, 70, 70, 70, 70 };
		public int[] RangesOuterRadius { get; set; } = { 80, 80, 80, 80, 80 };
		public bool RangeEnabled { get => RangesEnabled[Range_Idx]; set => RangesEnabled[Range_Idx] = value; }
		public Color RangeColor { get => RangesColor[Range_Idx]; set => RangesColor[Range_Idx] = value; }
		public float RangeStartValue { get => RangesStartValue[Range_Idx]; set => RangesStartValue[Range_Idx] = value; }
		public float RangeEndValue { get => RangesEndValue[Range_Idx]; set => RangesEndValue[Range_Idx] = value; }
		public int RangeInnerRadius { get => RangesInnerRadius[Range_Idx]; set => RangesInnerRadius[Range_Idx] = value; }
		public int RangeOuterRadius { get => RangesOuterRadius[Range_Idx]; set => RangesOuterRadius[Range_Idx] = value; }

		public float ScaleLinesMajorStepValue { get; set; } = 50;
		public Color ScaleLinesMajorColor { get; set; } = Color.Black;
		public int ScaleLinesMajorInnerRadius { get; set; } = 70;
		public int ScaleLinesMajorOuterRadius { get; set; } = 80;
		public int ScaleLinesMajorWidth { get; set; } = 2;
		public int ScaleLinesMinorNumOf { get; set; } = 1;
		public Color ScaleLinesMinorColor { get; set; } = Color.Gray;
		public int ScaleLinesMinorInnerRadius { get; set; } = 75;
		public int ScaleLinesMinorOuterRadius { get; set; } = 80;
		public int ScaleLinesMinorWidth { get; set; } = 1;
		public Color ScaleLinesInterColor { get; set; } = Color.Black;
		public int ScaleLinesInterInnerRadius { get; set; } = 73;
		public int ScaleLinesInterOuterRadius { get; set; } = 80;
		public int ScaleLinesInterWidth { get; set; } = 1;

		public Color ScaleNumbersColor { get; set; } = Color.Black;
		public string ScaleNumbersFormat { get; set; }
		public int ScaleNumbersRadius { get; set; } = 60;
		public int ScaleNumbersRotation { get; set; }
		public int ScaleNumbersStartScaleLine { get; set; } = 1;
		public int ScaleNumbersStepScaleLines { get; set; } = 2;

		// Angle in degrees (clockwise from 3 o'clock) of a value on the scale.
		private float Angle(float value)
		{
			float span = mMaxValue - mMinValue;
			float v = Math.Max(mMinValue, Math.Min(mMaxValue, value));
			return BaseArcStart + (span > 0 ? (v - mMinValue) / span * BaseArcSweep : 0);
		}

		private PointF At(float angle, float radius)
		{
			double a = angle * Math.PI / 180;
			return new PointF(Center.X + (float)(radius * Math.Cos(a)), Center.Y + (float)(radius * Math.Sin(a)));
		}

		private void Line(Graphics g, float angle, int inner, int outer, Color color, int width)
		{
			using (Pen pen = new Pen(color, width))
				g.DrawLine(pen, At(angle, inner), At(angle, outer));
		}

		private static RectangleF Circle(PointF c, float r) => new RectangleF(c.X - r, c.Y - r, 2 * r, 2 * r);

		protected override void OnPaint(PaintEventArgs e)
		{
			Graphics g = e.Graphics;
			g.SmoothingMode = SmoothingMode.AntiAlias;

			for (int i = 0; i < RangesEnabled.Length; i++)
			{
				if (!RangesEnabled[i])
					continue;
				float start = Angle(RangesStartValue[i]), sweep = Angle(RangesEndValue[i]) - start;
				using (GraphicsPath path = new GraphicsPath())
				using (Brush brush = new SolidBrush(RangesColor[i]))
				{
					path.AddArc(Circle(Center, RangesOuterRadius[i]), start, sweep);
					path.AddArc(Circle(Center, RangesInnerRadius[i]), start + sweep, -sweep);
					g.FillPath(brush, path);
				}
			}

			using (Pen pen = new Pen(BaseArcColor, BaseArcWidth))
				g.DrawArc(pen, Circle(Center, BaseArcRadius), BaseArcStart, BaseArcSweep);

			// Major lines every ScaleLinesMajorStepValue from MinValue; on a full circle the line at
			// MaxValue falls on MinValue's and is not drawn twice. A step of 0 leaves only MinValue's.
			float step = ScaleLinesMajorStepValue;
			int minorCount = ScaleLinesMinorNumOf + 1;
			using (Brush numberBrush = new SolidBrush(ScaleNumbersColor))
			{
				for (int n = 0; n == 0 || (step > 0 && (BaseArcSweep < 360 ? mMinValue + n * step <= mMaxValue : mMinValue + n * step < mMaxValue)); n++)
				{
					float value = mMinValue + n * step;
					Line(g, Angle(value), ScaleLinesMajorInnerRadius, ScaleLinesMajorOuterRadius, ScaleLinesMajorColor, ScaleLinesMajorWidth);
					// The lines between majors: minor ones, with the one half way being an inter line.
					for (int m = 1; m < minorCount && value + step <= mMaxValue; m++)
					{
						float a = Angle(value + step * m / minorCount);
						if (2 * m == minorCount)
							Line(g, a, ScaleLinesInterInnerRadius, ScaleLinesInterOuterRadius, ScaleLinesInterColor, ScaleLinesInterWidth);
						else
							Line(g, a, ScaleLinesMinorInnerRadius, ScaleLinesMinorOuterRadius, ScaleLinesMinorColor, ScaleLinesMinorWidth);
					}
					// Numbers on every ScaleNumbersStepScaleLines-th major line, counted from 1.
					int line = n + 1 - ScaleNumbersStartScaleLine;
					if (line >= 0 && line % Math.Max(1, ScaleNumbersStepScaleLines) == 0)
					{
						string text = value.ToString(ScaleNumbersFormat);
						SizeF size = g.MeasureString(text, Font);
						PointF p = At(Angle(value), ScaleNumbersRadius);
						GraphicsState state = g.Save();
						g.TranslateTransform(p.X, p.Y);
						g.RotateTransform(ScaleNumbersRotation);
						g.DrawString(text, Font, numberBrush, -size.Width / 2, -size.Height / 2);
						g.Restore(state);
					}
				}
			}

			// Captions are centred on their positions.
			using (Font font = new Font(Font.FontFamily, CaptionSize))
			using (StringFormat format = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center })
			{
				for (int i = 0; i < CapsText.Length; i++)
				{
					if (string.IsNullOrEmpty(CapsText[i]))
						continue;
					using (Brush brush = new SolidBrush(CapColors[i]))
						g.DrawString(CapsText[i], font, brush, CapsPosition[i], format);
				}
			}

			// Needle type 0 is a tapered needle, any other type a plain line; the hub takes NeedleColor2.
			float angle = Angle(mValue);
			Color needleColor = Color.FromName(NeedleColor1.ToString());
			using (Brush brush = new SolidBrush(needleColor))
			{
				if (NeedleType == 0)
					g.FillPolygon(brush, new[] { At(angle, NeedleRadius), At(angle + 90, NeedleWidth), At(angle + 180, NeedleWidth * 3), At(angle - 90, NeedleWidth) });
				else
					Line(g, angle, 0, NeedleRadius, needleColor, NeedleWidth);
			}
			using (Brush hub = new SolidBrush(NeedleColor2))
				g.FillEllipse(hub, Circle(Center, NeedleWidth * 2));
			base.OnPaint(e);
		}
	}
}
