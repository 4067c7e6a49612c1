/*
 * Builds fully populated Overview styling objects for four uses: a compact summary, a screen
 * overview with caller-supplied heights, a printed overview in screen colours and a printed
 * overview in print colours. Each public factory creates a fresh Overview and assigns its column
 * widths and margins, fonts based on GuiSettings, new brushes and a pen. It then adds six
 * StringFormat objects made by CreateStrFormat. The two flag values those formats use are resolved
 * once in the static constructor, which the runtime runs before any factory executes.
 */
using System.Drawing;
using System.Runtime.CompilerServices;
using Galnelio.Wirtschaftlichkeit.Data;

namespace Galnelio.Wirtschaftlichkeit.Overview
{
	/// <summary>
	/// Describse styling for certain kinds of overviews.
	/// </summary>
	public abstract class OverviewFactory 
	{
		/// <summary>
		/// Holds StringFormatFlags.NoWrap, used by the single-line left and right formats.
		/// </summary>
		private static StringFormatFlags noWrap;
		/// <summary>
		/// Holds StringFormatFlags.LineLimit; text in formats using it still wraps because NoWrap
		/// is absent, but only whole lines are laid out.
		/// </summary>
		private static StringFormatFlags wrap;

		/// <summary>
		/// Resolves both flags by name through Enum.Parse. If a name were not a member, Parse would
		/// throw inside the type initializer, and every later call into this class would then fail
		/// with TypeInitializationException.
		/// </summary>
		static OverviewFactory()
		{
			noWrap = (StringFormatFlags)System.Enum.Parse(typeof(StringFormatFlags), "NoWrap");
			wrap = (StringFormatFlags)System.Enum.Parse(typeof(StringFormatFlags), "LineLimit");
		}

		/// <summary>
		/// Returns a new StringFormat on every call, so each Overview gets its own format objects
		/// rather than sharing them with other overviews.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static StringFormat CreateStrFormat(StringAlignment align, StringAlignment lineAlign, StringTrimming trim, StringFormatFlags flags)
		{
			var format = new StringFormat();
			format.Alignment = align;
			format.LineAlignment = lineAlign;
			format.Trimming = trim;
			format.FormatFlags = flags;
			return format;
		}

		/// <summary>
		/// Styling template for simple summries.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static Overview CreateSummary()
		{
			var overview = new Overview();
			overview.widthCaption = 180;
			overview.widthValue = 170;
			overview.widthUnit = 55;
			overview.widthDepth = 10;
			overview.marginColumnColumn = 15;
			overview.marginCapVal = 1;
			overview.marginValUnit = 1;
			overview.marginItemItem = 1;
			overview.marginBlockBlock = 5;
			overview.maxHeight = 300;
			overview.maxHeightHead = 0; // no header
			overview.maxHeightFoot = 0; // no footer

			// The title, caption and small fonts are the GuiSettings instances themselves, whereas
			// the value font is a new bold Font built from the small font's family and size.
			overview.fontTitle = GuiSettings.FontStd;
			overview.fontValue = new Font(GuiSettings.FontSmall, FontStyle.Bold);
			overview.fontCaption = GuiSettings.FontSmall;
			overview.fontSmall = GuiSettings.FontSmall;

			// Brushes and the pen are created per call, so the returned Overview holds its own
			// GDI+ objects that can be disposed without affecting other overviews.
			overview.brushTitle = new SolidBrush(GuiSettings.ColorTitle);
			overview.brushValue = new SolidBrush(GuiSettings.ColorStd);
			overview.brushCaption = new SolidBrush(GuiSettings.ColorStd);
			overview.penLine = new Pen(GuiSettings.ColorStd, 3);

			// The title, centre, caption and info formats wrap and never trim, while the left and
			// right formats stay on one line and end overlong text with an ellipsis. The right
			// format uses Far alignment, so its text ends at the right edge of its box in
			// left-to-right text.
			overview.formatTitle = CreateStrFormat(StringAlignment.Near, StringAlignment.Center, StringTrimming.None, wrap);
			overview.formatLeft = CreateStrFormat(StringAlignment.Near, StringAlignment.Center, StringTrimming.EllipsisCharacter, noWrap);
			overview.formatRight = CreateStrFormat(StringAlignment.Far, StringAlignment.Center, StringTrimming.EllipsisCharacter, noWrap);
			overview.formatCenter = CreateStrFormat(StringAlignment.Center, StringAlignment.Center, StringTrimming.None, wrap);
			overview.formatCaption = CreateStrFormat(StringAlignment.Near, StringAlignment.Center, StringTrimming.None, wrap);
			overview.formatInfo = CreateStrFormat(StringAlignment.Near, StringAlignment.Center, StringTrimming.None, wrap);

			return overview;
		}


		/// <summary>
		/// Styling template for simple overviews.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static Overview CreateStdOverview(int height, int heightHead, int heightFoot)
		{
			// Uses wider columns and larger margins than the summary, and takes the title font
			// from FontSubTitle instead of FontStd.
			var overview = new Overview();
			overview.widthCaption = 200;
			overview.widthValue = 200;
			overview.widthUnit = 75;
			overview.widthDepth = 10;
			overview.marginColumnColumn = 50;
			overview.marginCapVal = 5;
			overview.marginValUnit = 2;
			overview.marginItemItem = 2;
			overview.marginBlockBlock = 10;
			// The three heights are stored as given, with no range check, so zero or negative
			// values reach the Overview unchanged.
			overview.maxHeight = height;
			overview.maxHeightHead = heightHead;
			overview.maxHeightFoot = heightFoot;

			overview.fontTitle = GuiSettings.FontSubTitle;
			overview.fontValue = new Font(GuiSettings.FontStd, FontStyle.Bold);
			overview.fontCaption = GuiSettings.FontStd;
			overview.fontSmall = GuiSettings.FontSmall;

			overview.brushTitle = new SolidBrush(GuiSettings.ColorTitle);
			overview.brushValue = new SolidBrush(GuiSettings.ColorStd);
			overview.brushCaption = new SolidBrush(GuiSettings.ColorStd);
			overview.penLine = new Pen(GuiSettings.ColorStd, 3);

			overview.formatTitle = CreateStrFormat(StringAlignment.Near, StringAlignment.Center, StringTrimming.None, wrap);
			overview.formatLeft = CreateStrFormat(StringAlignment.Near, StringAlignment.Center, StringTrimming.EllipsisCharacter, noWrap);
			overview.formatRight = CreateStrFormat(StringAlignment.Far, StringAlignment.Center, StringTrimming.EllipsisCharacter, noWrap);
			overview.formatCenter = CreateStrFormat(StringAlignment.Center, StringAlignment.Center, StringTrimming.None, wrap);
			overview.formatCaption = CreateStrFormat(StringAlignment.Near, StringAlignment.Center, StringTrimming.None, wrap);
			overview.formatInfo = CreateStrFormat(StringAlignment.Near, StringAlignment.Center, StringTrimming.None, wrap);

			return overview;
		}


		/// <summary>
		/// Styling template for printed overviews in screen colours.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static Overview CreateColoredPrintOverview()
		{
			// Unlike the screen factories, neither print factory assigns maxHeight, maxHeightHead
			// or maxHeightFoot. Those fields keep whatever value the Overview constructor leaves
			// in them.
			var overview = new Overview();
			overview.widthCaption = 170;
			overview.widthValue = 180;
			overview.widthUnit = 55;
			overview.widthDepth = 10;
			overview.marginColumnColumn = 40;
			overview.marginCapVal = 5;
			overview.marginValUnit = 2;
			overview.marginItemItem = 2;
			overview.marginBlockBlock = 10;

			// Fonts come from the print set in GuiSettings, while brushes and pen below still use
			// the screen colours ColorTitle and ColorStd.
			overview.fontTitle = GuiSettings.FontPrintSubTitle;
			overview.fontValue = new Font(GuiSettings.FontPrintStd, FontStyle.Bold);
			overview.fontCaption = GuiSettings.FontPrintStd;
			overview.fontSmall = GuiSettings.FontPrintSmall;

			overview.brushTitle = new SolidBrush(GuiSettings.ColorTitle);
			overview.brushValue = new SolidBrush(GuiSettings.ColorStd);
			overview.brushCaption = new SolidBrush(GuiSettings.ColorStd);
			// The line pen is 2 wide here, against 3 in both screen factories.
			overview.penLine = new Pen(GuiSettings.ColorStd, 2);

			overview.formatTitle = CreateStrFormat(StringAlignment.Near, StringAlignment.Center, StringTrimming.None, wrap);
			overview.formatLeft = CreateStrFormat(StringAlignment.Near, StringAlignment.Center, StringTrimming.EllipsisCharacter, noWrap);
			overview.formatRight = CreateStrFormat(StringAlignment.Far, StringAlignment.Center, StringTrimming.EllipsisCharacter, noWrap);
			overview.formatCenter = CreateStrFormat(StringAlignment.Center, StringAlignment.Center, StringTrimming.None, wrap);
			overview.formatCaption = CreateStrFormat(StringAlignment.Near, StringAlignment.Center, StringTrimming.None, wrap);
			overview.formatInfo = CreateStrFormat(StringAlignment.Near, StringAlignment.Center, StringTrimming.None, wrap);

			return overview;
		}


		/// <summary>
		/// Styling template for printed overviews.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static Overview CreatePrintOverview()
		{
			var overview = new Overview();
			overview.widthCaption = 170;
			// Differs from the coloured print layout only in a narrower value column (150 against
			// 180) and in the print colours chosen below.
			overview.widthValue = 150;
			overview.widthUnit = 55;
			overview.widthDepth = 10;
			overview.marginColumnColumn = 40;
			overview.marginCapVal = 5;
			overview.marginValUnit = 2;
			overview.marginItemItem = 2;
			overview.marginBlockBlock = 10;

			overview.fontTitle = GuiSettings.FontPrintSubTitle;
			overview.fontValue = new Font(GuiSettings.FontPrintStd, FontStyle.Bold);
			overview.fontCaption = GuiSettings.FontPrintStd;
			overview.fontSmall = GuiSettings.FontPrintSmall;

			// ColorPrintTitle and ColorPrintStd replace the screen colours, which is the only
			// other difference from CreateColoredPrintOverview.
			overview.brushTitle = new SolidBrush(GuiSettings.ColorPrintTitle);
			overview.brushValue = new SolidBrush(GuiSettings.ColorPrintStd);
			overview.brushCaption = new SolidBrush(GuiSettings.ColorPrintStd);
			overview.penLine = new Pen(GuiSettings.ColorPrintStd, 2);

			overview.formatTitle = CreateStrFormat(StringAlignment.Near, StringAlignment.Center, StringTrimming.None, wrap);
			overview.formatLeft = CreateStrFormat(StringAlignment.Near, StringAlignment.Center, StringTrimming.EllipsisCharacter, noWrap);
			overview.formatRight = CreateStrFormat(StringAlignment.Far, StringAlignment.Center, StringTrimming.EllipsisCharacter, noWrap);
			overview.formatCenter = CreateStrFormat(StringAlignment.Center, StringAlignment.Center, StringTrimming.None, wrap);
			overview.formatCaption = CreateStrFormat(StringAlignment.Near, StringAlignment.Center, StringTrimming.None, wrap);
			overview.formatInfo = CreateStrFormat(StringAlignment.Near, StringAlignment.Center, StringTrimming.None, wrap);

			return overview;
		}
	}
}
