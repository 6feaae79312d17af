/*
 * Draws a horizontal gradient bar in the top half, with three filled triangle handles below it.
 * Values 0..255 map to x positions inset by Pad on each side. A mouse press picks the handle
 * nearest the pointer and moves it there. Mouse moves keep dragging that handle until release.
 * Each drag step that changes a value repaints the control and raises ValuesChanged.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace CCDCatImgLib.UserControls
{
	/// <summary>
	/// Black / mid / white levels slider: a gradient bar with three triangle handles on 0..255.
	/// ValuesChanged is raised when the user drags a handle, not by the property setters.
	/// </summary>
	public class SliderEx : UserControl
	{
		private const int Pad = 5;
		private float[] values = { 0, 128, 255 };
		private Color color1 = Color.Black;
		private Color color2 = Color.White;
		/// <summary>
		/// Index into values of the handle being dragged; -1 means none, so mouse moves without a
		/// press do nothing.
		/// </summary>
		private int dragged = -1;

		public event EventHandler ValuesChanged;

		public SliderEx()
		{
			DoubleBuffered = true;
		}

		public float Min { get { return values[0]; } set { values[0] = value; Invalidate(); } }
		public float Mid { get { return values[1]; } set { values[1] = value; Invalidate(); } }
		public float Max { get { return values[2]; } set { values[2] = value; Invalidate(); } }
		public Color Color1 { get { return color1; } set { color1 = value; Invalidate(); } }
		public Color Color2 { get { return color2; } set { color2 = value; Invalidate(); } }

		private float ToX(float v)
		{
			return Pad + v * (Width - 2 * Pad) / 255f;
		}

		private float ToValue(int x)
		{
			// This is the inverse of ToX, clamped to 0..255. Math.Max keeps the divisor positive
			// on a control narrower than 2 * Pad + 1.
			float v = (x - Pad) * 255f / Math.Max(1, Width - 2 * Pad);
			return v < 0 ? 0 : v > 255 ? 255 : v;
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			int barHeight = Height / 2;
			Rectangle bar = new Rectangle(Pad, 0, Math.Max(1, Width - 2 * Pad), Math.Max(1, barHeight));
			using (LinearGradientBrush brush = new LinearGradientBrush(bar, color1, color2, LinearGradientMode.Horizontal))
				e.Graphics.FillRectangle(brush, bar);
			Color[] fills = { Color.Black, Color.Gray, Color.White };
			for (int i = 0; i < 3; i++)
			{
				float x = ToX(values[i]);
				PointF[] tri = { new PointF(x, barHeight), new PointF(x - Pad, Height - 1), new PointF(x + Pad, Height - 1) };
				using (SolidBrush b = new SolidBrush(fills[i]))
					e.Graphics.FillPolygon(b, tri);
				e.Graphics.DrawPolygon(Pens.DimGray, tri);
			}
		}

		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);
			dragged = 0;
			for (int i = 1; i < 3; i++)
				if (Math.Abs(ToX(values[i]) - e.X) <= Math.Abs(ToX(values[dragged]) - e.X)) dragged = i;
			Drag(e.X);
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);
			if (dragged >= 0) Drag(e.X);
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			base.OnMouseUp(e);
			dragged = -1;
		}

		/// <summary>Moves the dragged handle to x, kept between its neighbours.</summary>
		private void Drag(int x)
		{
			float v = ToValue(x);
			// Clamping to the neighbours keeps Min <= Mid <= Max; Min and Max each have only one
			// neighbour to check.
			if (dragged > 0) v = Math.Max(v, values[dragged - 1]);
			if (dragged < 2) v = Math.Min(v, values[dragged + 1]);
			// When clamping or the pointer leaves the value unchanged, there is no repaint and no
			// event.
			if (v == values[dragged]) return;
			values[dragged] = v;
			Invalidate();
			if (ValuesChanged != null) ValuesChanged(this, EventArgs.Empty);
		}
	}
}
