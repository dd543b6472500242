/*
 * A panel that draws an icon, a bold title and a smaller description, and lights up while the
 * pointer is over it. Highlighted state is not stored; it is read back from BackColor matching
 * HighlightColor, and Paint uses the same test to switch to the underlined title font. Panels that
 * share a RelatedPanels array act as a group: highlighting one unhighlights the others unless they
 * are clicked, and a mouse down clears the clicked mark on the others. MouseEntered, MouseLeft and
 * MouseClicked report these changes.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using Microsoft.VisualBasic;

namespace HighlightPanel
{
	public class HighlightPanel : Panel
	{

		public HighlightPanel()
		{
			this.Paint += HighlightPanel_Paint;
			this.MouseEnter += HighlightPanel_MouseEnter;
			this.MouseLeave += HighlightPanel_MouseLeave;
			this.MouseDown += HighlightPanel_MouseDown;

			m_HighlightColor = Color.LightYellow;
			m_TitleFont = new Font("Arial", 10, FontStyle.Bold);
			m_HighlightTitleFont = new Font("Arial", 10, FontStyle.Bold | FontStyle.Underline);
			m_DescFont = new Font("Arial", 8);
			m_TitleColor = Color.Navy;
			m_DescColor = Color.Black;
			m_Clicked = false;
			m_RelatedPanels = null;

			m_LastEntered = DateAndTime.Now;
			m_LastEntered2 = DateAndTime.Now;
		}

		public HighlightPanel[] RelatedPanels
		{
			get { return m_RelatedPanels; }
			set { m_RelatedPanels = value; }
		}

		public bool Clicked
		{
			get { return m_Clicked; }
			set { m_Clicked = value; }
		}

		public Color TitleColor
		{
			get { return m_TitleColor; }
			set { m_TitleColor = value; }
		}
		public Color DescColor
		{
			get { return m_DescColor; }
			set { m_DescColor = value; }
		}
		public ImageList IconImageList
		{
			get { return m_IconImageList; }
			set { m_IconImageList = value; }
		}
		public int IconImageIndex
		{
			get { return m_IconImageIndex; }
			set { m_IconImageIndex = value; }
		}

		public Font DescFont
		{
			get { return m_DescFont; }
			set { m_DescFont = value; }
		}
		public Font TitleFont
		{
			get { return m_TitleFont; }
			set { m_TitleFont = value; }
		}
		public Font HighlightTitleFont
		{
			get { return m_HighlightTitleFont; }
			set { m_HighlightTitleFont = value; }
		}

		public Image Icon
		{
			get { return m_Icon; }
			set { m_Icon = value; }
		}
		public string Title
		{
			get { return m_Title; }
			set { m_Title = value; }
		}
		public string Description
		{
			get { return m_Description; }
			set { m_Description = value; }
		}
		public Color HighlightColor
		{
			get { return m_HighlightColor; }
			set { m_HighlightColor = value; }
		}

		private void HighlightPanel_Paint(object sender, PaintEventArgs e)
		{
			Graphics g = e.Graphics;

			// When an image list is set, Icon is overwritten on every paint by the list's image at
			// IconImageIndex, so a directly assigned Icon only shows while the list is null.
			if (IconImageList != null)
				Icon = IconImageList.Images[IconImageIndex];
			if (Icon != null)
				g.DrawImage(Icon, 0, 0);

			Font fnt = TitleFont;
			if (this.BackColor.Equals(HighlightColor))
				fnt = HighlightTitleFont;

			SolidBrush brush = new SolidBrush(TitleColor);

			int IconOffset = 0;
			int iconHeight = 0;
			if (Icon != null)
			{
				IconOffset = Icon.Width;
				iconHeight = Icon.Height;
			}

			SizeF titleSize = SizeF.Empty;
			// Layout example with a 32x32 icon on a 200-wide panel: the title box starts at x=35
			// and is 165 wide; a title measuring 16 high is raised to the icon's 32, so the
			// description starts at y=35 and fills the remaining height.
			int titleWidth = this.Width - IconOffset - 3;
			titleSize = g.MeasureString(Title, fnt, titleWidth);
			if (iconHeight > titleSize.Height)
				titleSize.Height = iconHeight;
			g.DrawString(Title, fnt, brush, new RectangleF(new PointF(IconOffset + 3, 0), titleSize));

			fnt = DescFont;
			brush.Color = DescColor;

			g.DrawString(Description, fnt, brush, new RectangleF(0, titleSize.Height + 3, this.Width, this.Height - 3 - titleSize.Height));
		}

		public void Highlight()
		{
			this.BackColor = HighlightColor;
			this.BorderStyle = BorderStyle.FixedSingle;
			this.Cursor = Cursors.Hand;

			if (RelatedPanels != null)
			{
				// unhighlight other related panels
				foreach (HighlightPanel rp in RelatedPanels)
				{
					// Clicked panels are skipped, so a clicked panel keeps its highlight while the
					// pointer moves to its neighbours.
					if (rp.IsHighlighted() & !rp.Clicked)
						rp.Unhighlight();
				}
			}

			if (MouseEntered != null)
				MouseEntered(this);
		}

		/// <summary>
		/// True only while BackColor equals HighlightColor, so changing either color from outside
		/// also changes this result.
		/// </summary>
		public bool IsHighlighted()
		{
			HighlightPanel rp = this;

			if (BackColor.Equals(rp.HighlightColor))
				return true;
			else
				return false;
		}

		/// <summary>
		/// Resets the look regardless of Clicked; callers that must keep a clicked panel lit use
		/// UnhighlightIfNotClicked.
		/// </summary>
		public void Unhighlight()
		{

			this.BackColor = Color.Transparent;
			this.BorderStyle = BorderStyle.None;
			this.Cursor = Cursors.Arrow;
			if (MouseLeft != null)
				MouseLeft(this);
		}

		private void HighlightPanel_MouseEnter(object sender, EventArgs e)
		{
			HighlightPanel sdr = this;

			// Handle duplicate enters caused by Highlight closing window
			// and causing an extra enter event
			TimeSpan ts = DateAndTime.Now.Subtract(m_LastEntered);
			// An enter is dropped only when it and the two accepted enters before it share one
			// clock reading: a second enter at time T passes and records T twice, a third at T
			// then returns here.
			if (ts.TotalMilliseconds == 0)
			{
				ts = m_LastEntered.Subtract(m_LastEntered2);
				if (ts.TotalMilliseconds == 0)
					return;
			}
			m_LastEntered2 = m_LastEntered;
			m_LastEntered = DateAndTime.Now;

			sdr.Highlight();
		}

		/// <summary>
		/// Clears only the flag and border; the background stays as it is until the panel is
		/// unhighlighted.
		/// </summary>
		public void ClearClicked()
		{
			HighlightPanel rp = this;

			rp.Clicked = false;
			rp.BorderStyle = BorderStyle.None;
		}

		public void UnhighlightIfNotClicked()
		{
			HighlightPanel rp = this;

			if (rp.Clicked == false)
			{
				rp.Unhighlight();
			}
		}


		private void HighlightPanel_MouseLeave(object sender, EventArgs e)
		{
			HighlightPanel sdr = this;

			// A border change recreates the window under Mono, which raises a leave while the
			// pointer is still over the panel; that leave is not a real one.
			if (sdr.ClientRectangle.Contains(sdr.PointToClient(Cursor.Position)))
				return;
			// A real leave removes the highlight even from a clicked panel.
			sdr.Unhighlight();
		}

		private void HighlightPanel_MouseDown(object sender, MouseEventArgs e)
		{
			HighlightPanel sdr = this;

			// The border set here marks the clicked panel; related panels drop theirs through
			// ClearClicked.
			sdr.Clicked = true;
			sdr.BorderStyle = BorderStyle.FixedSingle;
			if (sdr.RelatedPanels != null)
			{
				foreach (HighlightPanel rp in sdr.RelatedPanels)
				{
					if (rp.Clicked)
						rp.ClearClicked();
				}
			}


			if (MouseClicked != null)
				MouseClicked(this);
		}

		public delegate void MouseClickedEventHandler(object sender);
		public event MouseClickedEventHandler MouseClicked;

		public delegate void MouseLeftEventHandler(object sender);
		public event MouseLeftEventHandler MouseLeft;

		public delegate void MouseEnteredEventHandler(object sender);
		public event MouseEnteredEventHandler MouseEntered;


		private Color m_HighlightColor;
		private Image m_Icon;
		private string m_Title;
		private string m_Description;
		private Font m_TitleFont;
		private Font m_HighlightTitleFont;
		private Font m_DescFont;
		private ImageList m_IconImageList;
		private int m_IconImageIndex;
		private Color m_TitleColor;
		private Color m_DescColor;
		private bool m_Clicked;
		private HighlightPanel[] m_RelatedPanels;
		/// <summary>
		/// Times of the last two accepted enters, both seeded with the construction time, compared
		/// in the enter handler.
		/// </summary>
		private DateTime m_LastEntered;
		private DateTime m_LastEntered2;
	}
}
