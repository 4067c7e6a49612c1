/*
 * Builds preconfigured table objects for drawing. The static constructor fills five color palettes
 * once, each with three heading colors and seven brushes, and keeps them in public static fields.
 * Each factory method creates a new StdTable or PrintTable, sets its fixed layout sizes, fonts
 * derived from GuiSettings and string formats made by CreateStrFormat, and returns it as a Table.
 * For the StdTable variants, the TableColor argument picks which palette is copied onto the table.
 * Palette brushes are the same objects for every table of that color, while fonts, formats and the
 * default-case brushes are new on every call.
 */
using System.Drawing;
using System.Runtime.CompilerServices;
using Galnelio.Wirtschaftlichkeit.Data;

namespace Galnelio.Wirtschaftlichkeit.Table
{
	/// <summary>
	/// Abstract with a protected constructor, so it cannot be instantiated directly; its public
	/// members are all static and are called on the type.
	/// </summary>
	public abstract class TableFactory
	{
		/// <summary>
		/// Purple palette, chosen by TableColor.Purple. Heading1 is a light tint, while Heading2
		/// and Heading3 are two nearly identical dark shades. These fields are public and writable,
		/// so assigning one changes every later table of that color.
		/// </summary>
		public static Color PlanLiquidiColorHeading1;

		public static Color PlanLiquidiColorHeading2;

		public static Color PlanLiquidiColorHeading3;

		public static Brush PlanLiquidiBrushStdData;

		public static Brush PlanLiquidiBrushHeading;

		public static Brush PlanLiquidiBrushTitle;

		public static Brush PlanLiquidiBackBrushOdd;

		/// <summary>
		/// Despite lacking "Back" in its name, this is the even-row background that the Purple case
		/// assigns to backBrushEven.
		/// </summary>
		public static Brush PlanLiquidiBrushEven;

		public static Brush PlanLiquidiBackBrushSum;

		public static Brush PlanLiquidiBackBrushEmpty;

		/// <summary>
		/// Blue palette, chosen by TableColor.Blue. PlanFinanzBrushSum and PlanFinanzBrushEmpty are
		/// assigned to the backBrushSum and backBrushEmpty background slots even though their names
		/// lack "Back".
		/// </summary>
		public static Color PlanFinanzColorHeading1;

		public static Color PlanFinanzColorHeading2;

		public static Color PlanFinanzColorHeading3;

		public static Brush PlanFinanzBrushStdData;

		public static Brush PlanFinanzBrushHeading;

		public static Brush PlanFinanzBrushTitle;

		public static Brush PlanFinanzBackBrushOdd;

		public static Brush PlanFinanzBackBrushEven;

		public static Brush PlanFinanzBrushSum;

		public static Brush PlanFinanzBrushEmpty;

		/// <summary>
		/// Orange palette, chosen by TableColor.Orange, laid out the same way: three heading
		/// colors, black data text, white heading text, then the title and background brushes.
		/// </summary>
		public static Color PlanErfolgColorHeading1;

		public static Color PlanErfolgColorHeading2;

		public static Color PlanErfolgColorHeading3;

		public static Brush PlanErfolgBrushStdData;

		public static Brush PlanErfolgBrushHeading;

		public static Brush PlanErfolgBrushTitle;

		public static Brush PlanErfolgBackBrushOdd;

		public static Brush PlanErfolgBackBrushEven;

		public static Brush PlanErfolgBackBrushSum;

		public static Brush PlanErfolgBackBrushEmpty;

		/// <summary>
		/// Gray palette, chosen by TableColor.Gray. It is the only palette whose heading text brush
		/// is black, because its heading colors are light grays. Heading1, Heading2 and Heading3
		/// repeat the odd, even and sum backgrounds exactly.
		/// </summary>
		public static Color PlanSchwarzWeissColorHeading1;

		public static Color PlanSchwarzWeissColorHeading2;

		public static Color PlanSchwarzWeissColorHeading3;

		public static Brush PlanSchwarzWeissBrushStdData;

		public static Brush PlanSchwarzWeissBrushHeading;

		public static Brush PlanSchwarzWeissBrushTitle;

		public static Brush PlanSchwarzWeissBackBrushOdd;

		public static Brush PlanSchwarzWeissBackBrushEven;

		public static Brush PlanSchwarzWeissBackBrushSum;

		public static Brush PlanSchwarzWeissBackBrushEmpty;

		/// <summary>
		/// BlueGray palette, chosen by TableColor.BlueGray. All three heading colors are the same
		/// value, and that value is also the odd-row background. Its data and heading text both use
		/// a dark gray of 50,50,50 rather than pure black.
		/// </summary>
		public static Color PlanGrauBlauColorHeading1;

		public static Color PlanGrauBlauColorHeading2;

		public static Color PlanGrauBlauColorHeading3;

		public static Brush PlanGrauBlauBrushStdData;

		public static Brush PlanGrauBlauBrushHeading;

		public static Brush PlanGrauBlauBrushTitle;

		public static Brush PlanGrauBlauBackBrushOdd;

		public static Brush PlanGrauBlauBackBrushEven;

		public static Brush PlanGrauBlauBackBrushSum;

		public static Brush PlanGrauBlauBackBrushEmpty;

		/// <summary>
		/// Runs once, before the first access to any static member, so every palette field is set
		/// before a factory method reads it. Each SolidBrush made here lives for the whole program,
		/// and the same brush object is shared by all tables of that color, so a table must not
		/// dispose it.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		static TableFactory()
		{
			PlanLiquidiColorHeading1 = Color.FromArgb(207, 175, 240);
			PlanLiquidiColorHeading2 = Color.FromArgb(109, 45, 159);
			PlanLiquidiColorHeading3 = Color.FromArgb(109, 44, 160);
			PlanLiquidiBrushStdData = new SolidBrush(Color.FromArgb(0, 0, 0));
			PlanLiquidiBrushHeading = new SolidBrush(Color.FromArgb(255, 255, 255));
			PlanLiquidiBrushTitle = new SolidBrush(Color.FromArgb(255, 156, 1));
			PlanLiquidiBackBrushOdd = new SolidBrush(Color.FromArgb(206, 181, 249));
			PlanLiquidiBrushEven = new SolidBrush(Color.FromArgb(224, 209, 252));
			PlanLiquidiBackBrushSum = new SolidBrush(Color.FromArgb(162, 112, 243));
			PlanLiquidiBackBrushEmpty = new SolidBrush(Color.FromArgb(255, 255, 255));
			PlanFinanzColorHeading1 = Color.FromArgb(156, 189, 243);
			PlanFinanzColorHeading2 = Color.FromArgb(5, 48, 153);
			PlanFinanzColorHeading3 = Color.FromArgb(1, 45, 150);
			PlanFinanzBrushStdData = new SolidBrush(Color.FromArgb(0, 0, 0));
			PlanFinanzBrushHeading = new SolidBrush(Color.FromArgb(255, 255, 255));
			PlanFinanzBrushTitle = new SolidBrush(Color.FromArgb(255, 156, 1));
			PlanFinanzBackBrushOdd = new SolidBrush(Color.FromArgb(159, 190, 245));
			PlanFinanzBackBrushEven = new SolidBrush(Color.FromArgb(197, 217, 250));
			PlanFinanzBrushSum = new SolidBrush(Color.FromArgb(105, 152, 239));
			PlanFinanzBrushEmpty = new SolidBrush(Color.FromArgb(255, 255, 255));
			PlanErfolgColorHeading1 = Color.FromArgb(246, 226, 153);
			PlanErfolgColorHeading2 = Color.FromArgb(252, 136, 1);
			PlanErfolgColorHeading3 = Color.FromArgb(253, 108, 1);
			PlanErfolgBrushStdData = new SolidBrush(Color.FromArgb(0, 0, 0));
			PlanErfolgBrushHeading = new SolidBrush(Color.FromArgb(255, 255, 255));
			PlanErfolgBrushTitle = new SolidBrush(Color.FromArgb(255, 156, 1));
			PlanErfolgBackBrushOdd = new SolidBrush(Color.FromArgb(255, 208, 144));
			PlanErfolgBackBrushEven = new SolidBrush(Color.FromArgb(252, 238, 175));
			PlanErfolgBackBrushSum = new SolidBrush(Color.FromArgb(255, 174, 66));
			PlanErfolgBackBrushEmpty = new SolidBrush(Color.FromArgb(255, 255, 255));
			PlanSchwarzWeissColorHeading1 = Color.FromArgb(214, 214, 214);
			PlanSchwarzWeissColorHeading2 = Color.FromArgb(235, 235, 235);
			PlanSchwarzWeissColorHeading3 = Color.FromArgb(155, 139, 155);
			PlanSchwarzWeissBrushStdData = new SolidBrush(Color.FromArgb(0, 0, 0));
			PlanSchwarzWeissBrushHeading = new SolidBrush(Color.FromArgb(0, 0, 0));
			PlanSchwarzWeissBrushTitle = new SolidBrush(Color.FromArgb(167, 167, 167));
			PlanSchwarzWeissBackBrushOdd = new SolidBrush(Color.FromArgb(214, 214, 214));
			PlanSchwarzWeissBackBrushEven = new SolidBrush(Color.FromArgb(235, 235, 235));
			PlanSchwarzWeissBackBrushSum = new SolidBrush(Color.FromArgb(155, 139, 155));
			PlanSchwarzWeissBackBrushEmpty = new SolidBrush(Color.FromArgb(255, 255, 255));
			PlanGrauBlauColorHeading1 = Color.FromArgb(129, 157, 196);
			PlanGrauBlauColorHeading2 = Color.FromArgb(129, 157, 196);
			PlanGrauBlauColorHeading3 = Color.FromArgb(129, 157, 196);
			PlanGrauBlauBrushStdData = new SolidBrush(Color.FromArgb(50, 50, 50));
			PlanGrauBlauBrushHeading = new SolidBrush(Color.FromArgb(50, 50, 50));
			PlanGrauBlauBrushTitle = new SolidBrush(Color.FromArgb(81, 160, 167));
			PlanGrauBlauBackBrushOdd = new SolidBrush(Color.FromArgb(129, 157, 196));
			PlanGrauBlauBackBrushEven = new SolidBrush(Color.FromArgb(204, 204, 204));
			PlanGrauBlauBackBrushSum = new SolidBrush(Color.FromArgb(155, 139, 155));
			PlanGrauBlauBackBrushEmpty = new SolidBrush(Color.FromArgb(255, 255, 255));
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected TableFactory()
		{
		}

		/// <summary>
		/// Builds the StringFormat that most table text uses. align sets the horizontal placement
		/// and lineAlign sets the vertical placement inside the layout rectangle.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static StringFormat CreateStrFormat(StringAlignment align, StringAlignment lineAlign)
		{
			// LineLimit lays out only whole lines that fit in the rectangle, so a partly visible
			// last line is not drawn.
			StringFormat stringFormat = new StringFormat(StringFormatFlags.LineLimit);
			// Text that is too long is cut at a character boundary and ends with an ellipsis
			// instead of running into the neighboring cell.
			stringFormat.Trimming = StringTrimming.EllipsisCharacter;
			stringFormat.Alignment = align;
			stringFormat.LineAlignment = lineAlign;
			return stringFormat;
		}

		/// <summary>
		/// Packs two brushes, a font and a format into a CellStyle value, starting from
		/// default(CellStyle) and setting each field in turn.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static CellStyle CreateCellStyle(Brush dataBrush, Brush backBrush, Font font, StringFormat format)
		{
			CellStyle result = default(CellStyle);
			result.dataBrush = dataBrush;
			result.backBrush = backBrush;
			result.font = font;
			result.format = format;
			return result;
		}

		/// <summary>
		/// Builds the on-screen table layout. Every call returns a new StdTable, so two tables
		/// never share fonts or formats, but they do share palette brushes when their TableColor is
		/// the same.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static Table CreateStandardTable(TableColor tableColor)
		{
			StdTable stdTable = new StdTable();
			// The title rectangle is 300 by 30 at the origin. tablePos.Y of 30 places the table
			// directly at the title's bottom edge, so changing one height without the other leaves
			// a gap or an overlap.
			stdTable.rectTitle = new RectangleF(0f, 0f, 300f, 30f);
			stdTable.tablePos = new Point(0, 30);
			// Screen sizes in pixels: caption row 50, data columns 70, row caption column 200,
			// rows 20, with a 1-pixel cell margin. CreatePrintTable(TableColor) uses 40, 60 and
			// 150 for the first three.
			stdTable.columnCaptionHeight = 50;
			stdTable.columnWidth = 70;
			stdTable.rowCaptionWidth = 200;
			stdTable.rowHeight = 20;
			stdTable.cellMargin = 1;
			stdTable.fontTitle = GuiSettings.FontTitle;
			stdTable.fontNormal = GuiSettings.FontSmall;
			// The Font(Font, FontStyle) constructor creates new styled copies of the GuiSettings
			// fonts, so the italic, info and sum fonts are separate objects on each call.
			// fontTitle and fontNormal, by contrast, are the GuiSettings instances themselves.
			stdTable.fontItalic = new Font(GuiSettings.FontSmall, FontStyle.Italic);
			stdTable.fontInfo = new Font(GuiSettings.FontStd, FontStyle.Bold);
			stdTable.fontSum = new Font(GuiSettings.FontSmall, FontStyle.Bold);
			// Headers are centered, row captions are left-aligned and standard data is
			// right-aligned. All are vertically centered, and all come from CreateStrFormat with
			// ellipsis trimming.
			stdTable.formatHeader = CreateStrFormat(StringAlignment.Center, StringAlignment.Center);
			stdTable.formatCaption = CreateStrFormat(StringAlignment.Near, StringAlignment.Center);
			stdTable.formatStd = CreateStrFormat(StringAlignment.Far, StringAlignment.Center);
			// The info format is built by hand rather than through CreateStrFormat, so it keeps
			// StringFormat's default trimming instead of an ellipsis.
			stdTable.formatInfo = new StringFormat(StringFormatFlags.LineLimit);
			stdTable.formatInfo.Alignment = StringAlignment.Near;
			stdTable.formatInfo.LineAlignment = StringAlignment.Center;
			stdTable.formatTitle = CreateStrFormat(StringAlignment.Near, StringAlignment.Center);
			TableColor tableColor2 = tableColor;
			// Maps each color name to a palette: Blue to Finanz, Orange to Erfolg, Purple to
			// Liquidi, Gray to SchwarzWeiss and BlueGray to GrauBlau. All ten color and brush
			// slots are set in every branch.
			switch (tableColor2)
			{
			case TableColor.Blue:
				stdTable.colorHeading1 = PlanFinanzColorHeading1;
				stdTable.colorHeading2 = PlanFinanzColorHeading2;
				stdTable.colorHeading3 = PlanFinanzColorHeading3;
				stdTable.brushStdData = PlanFinanzBrushStdData;
				stdTable.brushHeading = PlanFinanzBrushHeading;
				stdTable.brushTitle = PlanFinanzBrushTitle;
				stdTable.backBrushOdd = PlanFinanzBackBrushOdd;
				stdTable.backBrushEven = PlanFinanzBackBrushEven;
				// The Blue branch fills the backBrushSum and backBrushEmpty slots from
				// PlanFinanzBrushSum and PlanFinanzBrushEmpty.
				stdTable.backBrushSum = PlanFinanzBrushSum;
				stdTable.backBrushEmpty = PlanFinanzBrushEmpty;
				break;
			case TableColor.Orange:
				stdTable.colorHeading1 = PlanErfolgColorHeading1;
				stdTable.colorHeading2 = PlanErfolgColorHeading2;
				stdTable.colorHeading3 = PlanErfolgColorHeading3;
				stdTable.brushStdData = PlanErfolgBrushStdData;
				stdTable.brushHeading = PlanErfolgBrushHeading;
				stdTable.brushTitle = PlanErfolgBrushTitle;
				stdTable.backBrushOdd = PlanErfolgBackBrushOdd;
				stdTable.backBrushEven = PlanErfolgBackBrushEven;
				stdTable.backBrushSum = PlanErfolgBackBrushSum;
				stdTable.backBrushEmpty = PlanErfolgBackBrushEmpty;
				break;
			case TableColor.Purple:
				stdTable.colorHeading1 = PlanLiquidiColorHeading1;
				stdTable.colorHeading2 = PlanLiquidiColorHeading2;
				stdTable.colorHeading3 = PlanLiquidiColorHeading3;
				stdTable.brushStdData = PlanLiquidiBrushStdData;
				stdTable.brushHeading = PlanLiquidiBrushHeading;
				stdTable.brushTitle = PlanLiquidiBrushTitle;
				stdTable.backBrushOdd = PlanLiquidiBackBrushOdd;
				stdTable.backBrushEven = PlanLiquidiBrushEven;
				stdTable.backBrushSum = PlanLiquidiBackBrushSum;
				stdTable.backBrushEmpty = PlanLiquidiBackBrushEmpty;
				break;
			case TableColor.Gray:
				stdTable.colorHeading1 = PlanSchwarzWeissColorHeading1;
				stdTable.colorHeading2 = PlanSchwarzWeissColorHeading2;
				stdTable.colorHeading3 = PlanSchwarzWeissColorHeading3;
				stdTable.brushStdData = PlanSchwarzWeissBrushStdData;
				stdTable.brushHeading = PlanSchwarzWeissBrushHeading;
				stdTable.brushTitle = PlanSchwarzWeissBrushTitle;
				stdTable.backBrushOdd = PlanSchwarzWeissBackBrushOdd;
				stdTable.backBrushEven = PlanSchwarzWeissBackBrushEven;
				stdTable.backBrushSum = PlanSchwarzWeissBackBrushSum;
				stdTable.backBrushEmpty = PlanSchwarzWeissBackBrushEmpty;
				break;
			case TableColor.BlueGray:
				stdTable.colorHeading1 = PlanGrauBlauColorHeading1;
				stdTable.colorHeading2 = PlanGrauBlauColorHeading2;
				stdTable.colorHeading3 = PlanGrauBlauColorHeading3;
				stdTable.brushStdData = PlanGrauBlauBrushStdData;
				stdTable.brushHeading = PlanGrauBlauBrushHeading;
				stdTable.brushTitle = PlanGrauBlauBrushTitle;
				stdTable.backBrushOdd = PlanGrauBlauBackBrushOdd;
				stdTable.backBrushEven = PlanGrauBlauBackBrushEven;
				stdTable.backBrushSum = PlanGrauBlauBackBrushSum;
				stdTable.backBrushEmpty = PlanGrauBlauBackBrushEmpty;
				break;
			// Handles any other TableColor value, including an undefined integer cast to the enum.
			// The heading colors and odd/even backgrounds equal the Blue palette. The data and
			// title text colors come from GuiSettings, and the sum background is white rather than
			// blue.
			default:
				stdTable.colorHeading1 = Color.FromArgb(156, 189, 243);
				stdTable.colorHeading2 = Color.FromArgb(5, 48, 153);
				stdTable.colorHeading3 = Color.FromArgb(1, 45, 150);
				// Unlike the named cases, these brushes are created fresh for this table and are
				// not shared with any other table.
				stdTable.brushStdData = new SolidBrush(GuiSettings.ColorStd);
				stdTable.brushHeading = new SolidBrush(Color.FromArgb(255, 255, 255));
				stdTable.brushTitle = new SolidBrush(GuiSettings.ColorTitle);
				stdTable.backBrushOdd = new SolidBrush(Color.FromArgb(159, 190, 245));
				stdTable.backBrushEven = new SolidBrush(Color.FromArgb(197, 217, 250));
				stdTable.backBrushSum = new SolidBrush(Color.FromArgb(255, 255, 255));
				stdTable.backBrushEmpty = new SolidBrush(Color.FromArgb(255, 255, 255));
				break;
			}
			// Returned as the base type Table; callers reach StdTable-specific fields only through
			// a cast.
			return stdTable;
		}

		/// <summary>
		/// Same construction as CreateStandardTable, including the palette switch, but with a
		/// smaller print layout and the GuiSettings print fonts.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static Table CreatePrintTable(TableColor tableColor)
		{
			StdTable stdTable = new StdTable();
			stdTable.rectTitle = new RectangleF(0f, 0f, 300f, 30f);
			stdTable.tablePos = new Point(0, 30);
			// The caption row is 40, columns are 60 and the row caption column is 150, against 50,
			// 70 and 200 on screen. Row height 20 and margin 1 are unchanged.
			stdTable.columnCaptionHeight = 40;
			stdTable.columnWidth = 60;
			stdTable.rowCaptionWidth = 150;
			stdTable.rowHeight = 20;
			stdTable.cellMargin = 1;
			// The fonts come from the FontPrint* settings. fontSum is a bold copy of
			// FontPrintSmall, as on screen.
			stdTable.fontTitle = GuiSettings.FontPrintTitle;
			stdTable.fontNormal = GuiSettings.FontPrintSmall;
			stdTable.fontItalic = new Font(GuiSettings.FontPrintSmall, FontStyle.Italic);
			stdTable.fontInfo = new Font(GuiSettings.FontPrintStd, FontStyle.Bold);
			stdTable.fontSum = new Font(GuiSettings.FontPrintSmall, FontStyle.Bold);
			stdTable.formatHeader = CreateStrFormat(StringAlignment.Center, StringAlignment.Center);
			stdTable.formatCaption = CreateStrFormat(StringAlignment.Near, StringAlignment.Center);
			stdTable.formatStd = CreateStrFormat(StringAlignment.Far, StringAlignment.Center);
			stdTable.formatInfo = new StringFormat(StringFormatFlags.LineLimit);
			stdTable.formatInfo.Alignment = StringAlignment.Near;
			stdTable.formatInfo.LineAlignment = StringAlignment.Center;
			stdTable.formatTitle = CreateStrFormat(StringAlignment.Near, StringAlignment.Center);
			// The palette mapping matches CreateStandardTable exactly, so a change to one switch
			// needs the same change in the other to keep screen and print colors in step.
			TableColor tableColor2 = tableColor;
			switch (tableColor2)
			{
			case TableColor.Blue:
				stdTable.colorHeading1 = PlanFinanzColorHeading1;
				stdTable.colorHeading2 = PlanFinanzColorHeading2;
				stdTable.colorHeading3 = PlanFinanzColorHeading3;
				stdTable.brushStdData = PlanFinanzBrushStdData;
				stdTable.brushHeading = PlanFinanzBrushHeading;
				stdTable.brushTitle = PlanFinanzBrushTitle;
				stdTable.backBrushOdd = PlanFinanzBackBrushOdd;
				stdTable.backBrushEven = PlanFinanzBackBrushEven;
				stdTable.backBrushSum = PlanFinanzBrushSum;
				stdTable.backBrushEmpty = PlanFinanzBrushEmpty;
				break;
			case TableColor.Orange:
				stdTable.colorHeading1 = PlanErfolgColorHeading1;
				stdTable.colorHeading2 = PlanErfolgColorHeading2;
				stdTable.colorHeading3 = PlanErfolgColorHeading3;
				stdTable.brushStdData = PlanErfolgBrushStdData;
				stdTable.brushHeading = PlanErfolgBrushHeading;
				stdTable.brushTitle = PlanErfolgBrushTitle;
				stdTable.backBrushOdd = PlanErfolgBackBrushOdd;
				stdTable.backBrushEven = PlanErfolgBackBrushEven;
				stdTable.backBrushSum = PlanErfolgBackBrushSum;
				stdTable.backBrushEmpty = PlanErfolgBackBrushEmpty;
				break;
			case TableColor.Purple:
				stdTable.colorHeading1 = PlanLiquidiColorHeading1;
				stdTable.colorHeading2 = PlanLiquidiColorHeading2;
				stdTable.colorHeading3 = PlanLiquidiColorHeading3;
				stdTable.brushStdData = PlanLiquidiBrushStdData;
				stdTable.brushHeading = PlanLiquidiBrushHeading;
				stdTable.brushTitle = PlanLiquidiBrushTitle;
				stdTable.backBrushOdd = PlanLiquidiBackBrushOdd;
				stdTable.backBrushEven = PlanLiquidiBrushEven;
				stdTable.backBrushSum = PlanLiquidiBackBrushSum;
				stdTable.backBrushEmpty = PlanLiquidiBackBrushEmpty;
				break;
			case TableColor.Gray:
				stdTable.colorHeading1 = PlanSchwarzWeissColorHeading1;
				stdTable.colorHeading2 = PlanSchwarzWeissColorHeading2;
				stdTable.colorHeading3 = PlanSchwarzWeissColorHeading3;
				stdTable.brushStdData = PlanSchwarzWeissBrushStdData;
				stdTable.brushHeading = PlanSchwarzWeissBrushHeading;
				stdTable.brushTitle = PlanSchwarzWeissBrushTitle;
				stdTable.backBrushOdd = PlanSchwarzWeissBackBrushOdd;
				stdTable.backBrushEven = PlanSchwarzWeissBackBrushEven;
				stdTable.backBrushSum = PlanSchwarzWeissBackBrushSum;
				stdTable.backBrushEmpty = PlanSchwarzWeissBackBrushEmpty;
				break;
			case TableColor.BlueGray:
				stdTable.colorHeading1 = PlanGrauBlauColorHeading1;
				stdTable.colorHeading2 = PlanGrauBlauColorHeading2;
				stdTable.colorHeading3 = PlanGrauBlauColorHeading3;
				stdTable.brushStdData = PlanGrauBlauBrushStdData;
				stdTable.brushHeading = PlanGrauBlauBrushHeading;
				stdTable.brushTitle = PlanGrauBlauBrushTitle;
				stdTable.backBrushOdd = PlanGrauBlauBackBrushOdd;
				stdTable.backBrushEven = PlanGrauBlauBackBrushEven;
				stdTable.backBrushSum = PlanGrauBlauBackBrushSum;
				stdTable.backBrushEmpty = PlanGrauBlauBackBrushEmpty;
				break;
			// Gives the same fallback as the screen version: fresh brushes, blue heading colors
			// and text colors from GuiSettings.ColorStd and ColorTitle.
			default:
				stdTable.colorHeading1 = Color.FromArgb(156, 189, 243);
				stdTable.colorHeading2 = Color.FromArgb(5, 48, 153);
				stdTable.colorHeading3 = Color.FromArgb(1, 45, 150);
				stdTable.brushStdData = new SolidBrush(GuiSettings.ColorStd);
				stdTable.brushHeading = new SolidBrush(Color.FromArgb(255, 255, 255));
				stdTable.brushTitle = new SolidBrush(GuiSettings.ColorTitle);
				stdTable.backBrushOdd = new SolidBrush(Color.FromArgb(159, 190, 245));
				stdTable.backBrushEven = new SolidBrush(Color.FromArgb(197, 217, 250));
				stdTable.backBrushSum = new SolidBrush(Color.FromArgb(255, 255, 255));
				stdTable.backBrushEmpty = new SolidBrush(Color.FromArgb(255, 255, 255));
				break;
			}
			return stdTable;
		}

		/// <summary>
		/// Builds a PrintTable with one fixed grayscale look that ignores any TableColor. It
		/// returns a different Table subclass from the colored overload.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static Table CreatePrintTable()
		{
			// PrintTable is filled with a backBrushHeading brush (dark gray 100,100,100) instead
			// of the three heading colors that StdTable gets.
			PrintTable printTable = new PrintTable();
			printTable.rectTitle = new RectangleF(0f, 0f, 300f, 30f);
			printTable.tablePos = new Point(0, 30);
			printTable.columnCaptionHeight = 40;
			// Columns here are 57 wide, against 60 in the colored print variant. cellMargin is not
			// assigned, so it keeps whatever PrintTable starts with.
			printTable.columnWidth = 57;
			printTable.rowCaptionWidth = 150;
			printTable.rowHeight = 20;
			printTable.fontTitle = GuiSettings.FontPrintTitle;
			printTable.fontNormal = GuiSettings.FontPrintSmall;
			printTable.fontItalic = new Font(GuiSettings.FontPrintSmall, FontStyle.Italic);
			printTable.fontInfo = new Font(GuiSettings.FontPrintStd, FontStyle.Bold);
			// The sum font here is a bold copy of FontPrintStd, whereas both StdTable variants
			// base fontSum on the small font.
			printTable.fontSum = new Font(GuiSettings.FontPrintStd, FontStyle.Bold);
			printTable.brushStdData = new SolidBrush(GuiSettings.ColorPrintStd);
			printTable.brushHeading = new SolidBrush(Color.FromArgb(255, 255, 255));
			printTable.brushTitle = new SolidBrush(GuiSettings.ColorPrintTitle);
			// The white heading text on dark gray and the alternating rows at 225 and 200 gray
			// keep the table readable without color. Sum and empty cells stay white.
			printTable.backBrushHeading = new SolidBrush(Color.FromArgb(100, 100, 100));
			printTable.backBrushOdd = new SolidBrush(Color.FromArgb(225, 225, 225));
			printTable.backBrushEven = new SolidBrush(Color.FromArgb(200, 200, 200));
			printTable.backBrushSum = new SolidBrush(Color.FromArgb(255, 255, 255));
			printTable.backBrushEmpty = new SolidBrush(Color.FromArgb(255, 255, 255));
			printTable.formatHeader = CreateStrFormat(StringAlignment.Center, StringAlignment.Center);
			printTable.formatCaption = CreateStrFormat(StringAlignment.Near, StringAlignment.Center);
			printTable.formatStd = CreateStrFormat(StringAlignment.Far, StringAlignment.Center);
			printTable.formatInfo = new StringFormat(StringFormatFlags.LineLimit);
			printTable.formatInfo.Alignment = StringAlignment.Near;
			printTable.formatInfo.LineAlignment = StringAlignment.Center;
			printTable.formatTitle = CreateStrFormat(StringAlignment.Near, StringAlignment.Center);
			// Each brush, font and format here is new for this call, so nothing in this table is
			// shared with the static palettes.
			return printTable;
		}
	}
}
