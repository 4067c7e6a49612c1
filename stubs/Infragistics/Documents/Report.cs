// Stands in for Infragistics Documents (Infragistics.Documents.Report and
// Infragistics.Documents.Graphics): a report of sections with one image each, published as a real
// PDF file by handing it on to PDFsharp.
using System;
using System.Collections.Generic;
using System.IO;
using Infragistics.Documents.Report.Section;
using PdfSharp.Drawing;
using PdfSharp.Pdf;

namespace Infragistics.Documents.Graphics
{
	/// <summary>
	/// An image to place in a report.
	/// </summary>
	public class Image
	{
		private readonly System.Drawing.Image _Bitmap;

		public Image(System.Drawing.Image image)
		{
			if (image == null)
				throw new ArgumentNullException("image");
			this._Bitmap = image;
		}

		public System.Drawing.Image Bitmap
		{
			get { return this._Bitmap; }
		}
	}
}

namespace Infragistics.Documents.Report.Section
{
	/// <summary>
	/// A section of a report: page size, orientation, alignment and its content.
	/// </summary>
	public interface ISection
	{
		ContentAlignment PageAlignment { get; set; }
		PageSize PageSize { get; set; }
		PageOrientation PageOrientation { get; set; }
		void AddImage(Infragistics.Documents.Graphics.Image image);
	}
}

namespace Infragistics.Documents.Report
{
	public enum FileFormat
	{
		Pdf
	}

	public enum PageOrientation
	{
		Portrait,
		Landscape
	}

	/// <summary>
	/// Where the content sits on the page.
	/// </summary>
	public enum ContentAlignment
	{
		TopLeft,
		Center
	}

	/// <summary>
	/// A page size in points (1/72 inch), given upright.
	/// </summary>
	public class PageSize
	{
		private readonly float _Width;
		private readonly float _Height;

		public PageSize(float width, float height)
		{
			this._Width = width;
			this._Height = height;
		}

		public float Width { get { return this._Width; } }
		public float Height { get { return this._Height; } }
	}

	public static class PageSizes
	{
		/// <summary>
		/// 210 x 297 mm.
		/// </summary>
		public static readonly PageSize A4 = new PageSize(595.28F, 841.89F);
	}

	/// <summary>
	/// A report: its sections become the pages of the published file.
	/// </summary>
	public class Report
	{
		private const double PageMargin = 28.35; // 1 cm

		private readonly List<ReportSection> _Sections = new List<ReportSection>();

		public ISection AddSection()
		{
			ReportSection section = new ReportSection();
			this._Sections.Add(section);
			return section;
		}

		/// <summary>
		/// Writes the report to a file: a section with images gives one page per image, each image
		/// scaled to fit inside the page margins with its proportions kept.
		/// </summary>
		public void Publish(string fileName, FileFormat format)
		{
			if (format != FileFormat.Pdf)
				throw new NotSupportedException(format.ToString());

			using (PdfDocument document = new PdfDocument())
			{
				foreach (ReportSection section in this._Sections)
				{
					List<Infragistics.Documents.Graphics.Image> images = section.Images;
					if (images.Count == 0)
						this.AddPage(document, section);
					foreach (Infragistics.Documents.Graphics.Image image in images)
					{
						PdfPage page = this.AddPage(document, section);
						using (XGraphics gfx = XGraphics.FromPdfPage(page))
						using (MemoryStream png = new MemoryStream())
						{
							image.Bitmap.Save(png, System.Drawing.Imaging.ImageFormat.Png);
							png.Position = 0;
							using (XImage ximage = XImage.FromStream(png))
							{
								double width = page.Width.Point - 2 * PageMargin;
								double height = page.Height.Point - 2 * PageMargin;
								double scale = Math.Min(width / image.Bitmap.Width, height / image.Bitmap.Height);
								double w = image.Bitmap.Width * scale;
								double h = image.Bitmap.Height * scale;
								double x = PageMargin, y = PageMargin;
								if (section.PageAlignment == ContentAlignment.Center)
								{
									x += (width - w) / 2;
									y += (height - h) / 2;
								}
								gfx.DrawImage(ximage, x, y, w, h);
							}
						}
					}
				}
				document.Save(fileName);
			}
		}

		private PdfPage AddPage(PdfDocument document, ReportSection section)
		{
			PdfPage page = document.AddPage();
			double shortSide = Math.Min(section.PageSize.Width, section.PageSize.Height);
			double longSide = Math.Max(section.PageSize.Width, section.PageSize.Height);
			bool landscape = section.PageOrientation == PageOrientation.Landscape;
			page.Width = XUnit.FromPoint(landscape ? longSide : shortSide);
			page.Height = XUnit.FromPoint(landscape ? shortSide : longSide);
			return page;
		}

		private class ReportSection : ISection
		{
			private ContentAlignment _PageAlignment = ContentAlignment.TopLeft;
			private PageSize _PageSize = PageSizes.A4;
			private PageOrientation _PageOrientation = PageOrientation.Portrait;
			private readonly List<Infragistics.Documents.Graphics.Image> _Images = new List<Infragistics.Documents.Graphics.Image>();

			public ContentAlignment PageAlignment
			{
				get { return this._PageAlignment; }
				set { this._PageAlignment = value; }
			}

			public PageSize PageSize
			{
				get { return this._PageSize; }
				set { this._PageSize = value; }
			}

			public PageOrientation PageOrientation
			{
				get { return this._PageOrientation; }
				set { this._PageOrientation = value; }
			}

			public List<Infragistics.Documents.Graphics.Image> Images
			{
				get { return this._Images; }
			}

			public void AddImage(Infragistics.Documents.Graphics.Image image)
			{
				this._Images.Add(image);
			}
		}
	}
}
