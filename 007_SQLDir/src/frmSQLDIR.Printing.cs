/*
 * Lays out one printed page of the file list. It draws the header, reserves the footer's height,
 * then walks the lvFileView rows starting at iPrintStartRow. Each row becomes a bordered strip
 * with alternate silver shading, the name at the left, a size column at the right edge, a date
 * column to its left, and a trimmed text column filling the gap before the date. When a row would
 * cross the area kept clear above the footer, its index is saved in iPrintStartRow and
 * HasMorePages is set, so the next call resumes there. With bMeasure set, rows are only measured,
 * yet paging still advances.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Printing;
using System.Windows.Forms;
using ExpTreeLib;
using cIniFile;
using Microsoft.Win32;
using DevComponents;
using System.Data.SQLite;

namespace SQLDir
{
	public partial class frmSQLDIR : DevComponents.DotNetBar.Office2007Form
	{
		private void PrintThePage(System.Drawing.Printing.PrintPageEventArgs e, Boolean bMeasure=false)
		{
			System.Drawing.StringFormat fmt = new System.Drawing.StringFormat();
			// PageCount rises on every call, measuring passes included.
			PageCount = PageCount + 1;
			int iHeaderHeight = 0;
			//Draw the page header
			iHeaderHeight = iHeaderHeight + this.PrintPageHeader(e,0,bMeasure);
			
			//Draw the page footer
			int iFooterHeight = this.PrintPageFooter(e,true);

			// yPos is an offset from MarginBounds.Top, and each row's height is added before the
			// row is drawn, so the first row sits one row height below the header.
			float yPos = iHeaderHeight;
			Boolean bShade;
			RectangleF Rct;
			SizeF Siz;
			
			Rct = new RectangleF(e.MarginBounds.Left,e.MarginBounds.Top + iHeaderHeight,e.MarginBounds.Width,e.MarginBounds.Height - iHeaderHeight - iFooterHeight);
			Siz = new SizeF(e.MarginBounds.Width,(e.MarginBounds.Height - _printFont.GetHeight(e.Graphics) - iHeaderHeight - iFooterHeight));
			bShade = false;
			e.HasMorePages = false;
			
			for (int i = iPrintStartRow; i <= lvFileView.Nodes.Count - 1; i++) 
			{
				SizeF SizHeight;
				int iItemHeight;

				SizHeight = e.Graphics.MeasureString(lvFileView.Nodes[i].Text, _printFont);
				iItemHeight = Convert.ToInt32(SizHeight.Height);
				yPos = yPos + iItemHeight;
				// Toggling before drawing shades the first, third, fifth row on each page.
				bShade = !bShade;
				//Stop if we are past the bottom margin
				if (e.MarginBounds.Top + yPos > e.MarginBounds.Bottom - iFooterHeight * 2) 
				{
					// The row that failed to fit is kept, not skipped: if rows 0 to 39 fit,
					// iPrintStartRow becomes 40 and the next page starts with row 40.
					iPrintStartRow = i;
					e.HasMorePages = true;
					break;
				}
				//Draw the page
				string fname = lvFileView.Nodes[i].Text;
				if (bMeasure == false)
				{
					fmt.Alignment = System.Drawing.StringAlignment.Far;
					int iColCount = lvFileView.Nodes[i].Cells.Count;
					// Sizing the column from a fixed sample string gives every row the same
					// size-column width, so the columns line up down the page.
					float sizeColWidth = e.Graphics.MeasureString("00 000 000",_printFont).Width;
					// The date is the second-to-last cell and the size the third-to-last, and
					// DateTime.Parse throws if the date cell's text is not a date.
					float dateColWidth = e.Graphics.MeasureString(DateTime.Parse(lvFileView.Nodes[i].Cells[iColCount-2].Text).ToShortDateString(), _printFont).Width;
					float iWidth = e.Graphics.MeasureString(lvFileView.Nodes[i].Cells[1].Text, _printFont).Width;
					float iXpos;
					float iXposEnd;

					fmt.Alignment = System.Drawing.StringAlignment.Near;
					//Write a file entry - one colour for alternate but of the page
					if (bShade == true) 
					{
						e.Graphics.FillRectangle(System.Drawing.Brushes.Silver,e.MarginBounds.Left , e.MarginBounds.Top + yPos - 2, e.MarginBounds.Width, iItemHeight);
					};
					e.Graphics.DrawRectangle(System.Drawing.Pens.Black,e.MarginBounds.Left , e.MarginBounds.Top + yPos - 2, e.MarginBounds.Width, iItemHeight);
					e.Graphics.DrawString(lvFileView.Nodes[i].Text, _printFont, System.Drawing.Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top + yPos);
					iXpos = e.MarginBounds.Right;
					iXpos = iXpos - sizeColWidth;
					fmt.Alignment = System.Drawing.StringAlignment.Far;
					e.Graphics.DrawRectangle(System.Drawing.Pens.Black, iXpos , e.MarginBounds.Top + yPos - 2, sizeColWidth, iItemHeight);
					e.Graphics.DrawString(lvFileView.Nodes[i].Cells[iColCount-3].Text , _printFont, System.Drawing.Brushes.Black, new RectangleF(iXpos , e.MarginBounds.Top + yPos, sizeColWidth, iItemHeight), fmt);
					iXpos = iXpos - dateColWidth;
					fmt.Alignment = System.Drawing.StringAlignment.Near;
					e.Graphics.DrawRectangle(System.Drawing.Pens.Black, iXpos , e.MarginBounds.Top + yPos - 2, sizeColWidth + dateColWidth, iItemHeight);
					e.Graphics.DrawString(DateTime.Parse(lvFileView.Nodes[i].Cells[iColCount-2].Text).ToShortDateString(), _printFont, System.Drawing.Brushes.Black, new RectangleF(iXpos , e.MarginBounds.Top + yPos, dateColWidth + sizeColWidth, iItemHeight), fmt);
					iXposEnd = iXpos;
					// The text column starts halfway between the left margin and the date column,
					// e.g. Left 100 and date start 550 give x 325 and width 225.
					iXpos = iXpos - (iXpos - e.MarginBounds.Left)/2;
					fmt.Alignment = System.Drawing.StringAlignment.Near;
					fmt.Trimming = System.Drawing.StringTrimming.EllipsisCharacter;
					RectangleF textRect = new RectangleF(iXpos, e.MarginBounds.Top + yPos - 2, iXposEnd - iXpos , iItemHeight);

					e.Graphics.DrawRectangle(System.Drawing.Pens.Black, iXpos , e.MarginBounds.Top + yPos - 2, iXposEnd - iXpos,  iItemHeight);
					e.Graphics.DrawString(lvFileView.Nodes[i].Cells[1].Text, _printFont, System.Drawing.Brushes.Black, textRect , fmt);
				}
			}
			// The footer is drawn again after the rows, this time honouring bMeasure.
			PrintPageFooter(e,bMeasure);
		}
		
		private void mnuMoveHere_Click(object sender, EventArgs e) 
		{
		}

		protected override void Dispose( bool disposing )
		{
			// Managed components are released only on an explicit Dispose; a finalizer call goes
			// straight to the base form.
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
	}
}
