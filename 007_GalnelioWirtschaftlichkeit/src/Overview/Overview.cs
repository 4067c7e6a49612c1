/*
 * Lays out a tree of overview blocks, values and info texts taken from an IOverviewData source in
 * three sections (head, main and foot), and either measures it or draws it with GDI+. Items flow
 * down in columns and move to a new column on the right when the next one would pass the section's
 * height limit. The same recursive walk (DoSection, then DoBlock, then DoItem, then DoValue or
 * DoInfo) serves both measuring (paint false) and drawing. Each step takes the current position
 * and returns a rectangle whose Location is the next position and whose Width and Height hold the
 * right and bottom edges reached, not sizes. When a column would cross the available width, the
 * walk returns a (-1, -1) location and records child indices plus the current section, so a later
 * Paint(Graphics, Rectangle) call resumes where the previous one stopped.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Collections;

namespace Galnelio.Wirtschaftlichkeit.Overview
{
    public partial class Overview
    {
        #region Fields

        /// <summary>
        /// The brushes, pen, fonts, formats, margins and widths are read here but never assigned
        /// here, so they need values before GetSize or Paint runs; every measure and draw call uses
        /// them.
        /// </summary>
        internal Brush brushTitle;
        internal Brush brushCaption;
        internal Brush brushValue;

        internal Pen penLine;

        internal Font fontTitle;
        internal Font fontCaption;
        internal Font fontValue;
        internal Font fontSmall;

        internal StringFormat formatCaption;
        internal StringFormat formatRight;
        internal StringFormat formatCenter;
        internal StringFormat formatLeft;
        internal StringFormat formatInfo;
        internal StringFormat formatTitle;

        /// <summary>
        /// marginCapVal is the horizontal gap between caption and value when drawing. marginValUnit
        /// separates value and unit, and it also enters the item width in MeasureValue.
        /// marginItemItem is the vertical gap after each item, marginBlockBlock is added after each
        /// block, and marginColumnColumn is the gap between columns.
        /// </summary>
        internal float marginCapVal;
        internal float marginValUnit;
        internal float marginItemItem;
        internal float marginBlockBlock;
        internal float marginColumnColumn;

        /// <summary>
        /// A column step is widthCaption + marginCapVal + widthValue + marginColumnColumn.
        /// widthDepth indents each nesting level and narrows caption and title space by depth *
        /// widthDepth, and widthUnit is the fixed unit slot at the right of the value area.
        /// </summary>
        internal float widthCaption;
        internal float _widthValue;
        internal float widthUnit;
        internal float widthDepth;

        /// <summary>
        /// Column height limits for the main, head and foot sections, counted from each section's
        /// top; an item whose bottom would pass top + limit goes to the next column.
        /// </summary>
        internal float maxHeight = 0;
        internal float maxHeightHead = 0;
        internal float maxHeightFoot = 0;
        /// <summary>
        /// Resume state for paged painting. stateSec is the section to continue with. state
        /// receives child indices innermost first as a stopped walk unwinds, so on the next pass
        /// DoSection pops the outermost index first and each nested DoBlock then pops its own.
        /// </summary>
        private OverviewSection stateSec;
        private Stack state;
        private IOverviewData data;

        /// <summary>
        /// Available width. A negative width, as GetSize sets, disables every width check, so no
        /// sentinel can occur; only Width is ever read.
        /// </summary>
        private SizeF overviewMaxSize;

        /// <summary>
        /// Surface of the current GetSize or Paint call; every MeasureString and DrawString goes
        /// through it.
        /// </summary>
        private Graphics graphics;

        #endregion

        #region Properties

        internal float widthValue
        {
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return _widthValue;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set
            {
                _widthValue = value;
            }
        }

        public IOverviewData Data
        {
            get
            {
                return this.data;
            }
            // Clearing the resume state first means paging of the new source starts at the head
            // section with no pending indices.
            set
            {
                this.ClearState();
                this.data = value;
            }
        }

        /// <summary>
        /// Column height limit of the main section.
        /// </summary>
        public float Height
        {
            get
            {
                return this.maxHeight;
            }
            set
            {
                this.maxHeight = value;
            }
        }

        public float HeightHead
        {
            get
            {
                return this.maxHeightHead;
            }
            set
            {
                this.maxHeightHead = value;
            }
        }

        public float HeightFoot
        {
            get
            {
                return this.maxHeightFoot;
            }
            set
            {
                this.maxHeightFoot = value;
            }
        }

        #endregion

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal Overview()
        {
            // The stack has to exist before ClearState, which clears it.
            this.state = new Stack();
            this.ClearState();
        }

        #region Methods

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void ClearState()
        {
            this.stateSec = OverviewSection.Head;
            this.state.Clear();
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private RectangleF DoItem(OverviewItem item, PointF curPos, PointF overPos, int depth, int columns, float maxHeight, bool paint)
        {
            // Dispatch on runtime type; only info items get the column count, because an info text
            // can span several columns.
            if (item is OverviewBlock)
                return DoBlock((OverviewBlock)item, curPos, overPos, depth, maxHeight, paint);
            else if (item is OverviewValue)
                return DoValue((OverviewValue)item, curPos, overPos, depth, maxHeight, paint);
            else if (item is OverviewInfo)
                return DoInfo((OverviewInfo)item, curPos, overPos, depth, columns, maxHeight, paint);
            // An unknown item type leaves the position unchanged and reports that position as its
            // extent, so it adds nothing.
            return new RectangleF(curPos, new SizeF(curPos));
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private SizeF[] MeasureValue(OverviewValue val, int depth)
        {
            // Returns four sizes: [0] the whole item, [1] caption, [2] value, [3] unit (empty when
            // there is no unit). The total width is always widthCaption + marginValUnit +
            // widthValue; only the height varies.
            int maxWidth;
            SizeF measureTotal;
            SizeF measureCap;
            SizeF measureVal;
            SizeF measureUnit = new SizeF();
            SizeF[] outp;

            // The caption wraps within the caption width minus the indent, e.g. widthCaption 150,
            // widthDepth 10 and depth 2 give 130.
            maxWidth = (int)(this.widthCaption - (float)depth * this.widthDepth);
            measureCap = this.graphics.MeasureString(val.Caption, this.fontCaption, maxWidth, this.formatCaption);
            if (val.Unit != null)
            {
                measureVal = this.graphics.MeasureString(val.Val, this.fontValue);
                measureUnit = this.graphics.MeasureString(val.Unit, this.fontValue);
                // If value and unit fit on one line within widthValue, the height is the tallest
                // of caption, value and unit; otherwise value and unit are stacked, so their
                // heights plus marginItemItem count, unless the caption is taller.
                if (measureVal.Width + measureUnit.Width < this.widthValue)
                    measureTotal = new SizeF(this.widthCaption + this.marginValUnit + this.widthValue, Math.Max(measureCap.Height, Math.Max(measureVal.Height, measureUnit.Height)));
                else
                    measureTotal = new SizeF(this.widthCaption + this.marginValUnit + this.widthValue, Math.Max(measureCap.Height, measureVal.Height + measureUnit.Height + this.marginItemItem));
            }
            else
            {
                // Without a unit the value wraps centered within widthValue, the way DoValue draws
                // it.
                maxWidth = (int)this.widthValue;
                measureVal = this.graphics.MeasureString(val.Val, this.fontValue, maxWidth, this.formatCenter);
                measureTotal = new SizeF(this.widthCaption + this.marginValUnit + this.widthValue, Math.Max(measureCap.Height, measureVal.Height));
            }

            outp = new SizeF[4];
            outp[0] = measureTotal;
            outp[1] = measureCap;
            outp[2] = measureVal;
            outp[3] = measureUnit;
            return outp;
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private RectangleF DoValue(OverviewValue val, PointF curPos, PointF overPos, int depth, float maxHeight, bool paint)
        {
            int maxWidthVal;
            RectangleF rectCap;
            RectangleF rectVal;
            RectangleF rectUnit;
            RectangleF rectBounds;
            SizeF[] measures;
            float tmpHeight;
            float maxHeightVal;

            // Places one caption/value/unit line, moving to the next column or stopping with the
            // sentinel when needed, and draws it only when paint is set.
            measures = this.MeasureValue(val, depth);
            // The factor 2 covers the step to the next column plus that column's own width: with
            // curPos.X 0, item width 200 and column gap 20, 0 + 2 * 220 = 440 exceeds a width of
            // 400, so the walk stops and the sentinel's size carries the position reached.
            if (curPos.Y + measures[0].Height > maxHeight + overPos.Y)
            {
                if (this.overviewMaxSize.Width >= 0.0f && curPos.X + 2.0f * (measures[0].Width + this.marginColumnColumn) > this.overviewMaxSize.Width)
                    return new RectangleF(-1.0f, -1.0f, curPos.X, curPos.Y);
                curPos.X += measures[0].Width + this.marginColumnColumn;
                curPos.Y = overPos.Y;
            }

            // Location is the next item's position in the same column, below this item plus
            // marginItemItem; Width is the right edge including the column gap and Height equals
            // that next Y.
            rectBounds = new RectangleF(curPos.X, curPos.Y + measures[0].Height + this.marginItemItem, curPos.X + measures[0].Width + this.marginColumnColumn, curPos.Y + measures[0].Height + this.marginItemItem);
            if (!paint)
                return rectBounds;

            // The caption is indented by the nesting depth.
            rectCap = new RectangleF(curPos.X + (float)depth * this.widthDepth, curPos.Y, measures[1].Width, measures[1].Height);
            this.graphics.DrawString(val.Caption, this.fontCaption, this.brushCaption, rectCap, this.formatCaption);

            if (val.Unit != null)
            {
                // Room left for the value when the unit keeps its fixed slot at the right.
                maxWidthVal = (int)(this.widthValue - this.widthUnit - this.marginValUnit);
                // Both fit their slots: the value is right-aligned in the left part and the unit
                // sits in the widthUnit slot at the far right.
                if (measures[2].Width < maxWidthVal && measures[3].Width < this.widthUnit)
                {
                    tmpHeight = Math.Max(measures[2].Height, measures[3].Height);
                    // A value line taller than the caption starts at the top; otherwise it is
                    // bottom-aligned with the caption's last line, e.g. a 30-high two-line caption
                    // and a 15-high value give curPos.Y + 15.
                    maxHeightVal = (tmpHeight > measures[1].Height) ? curPos.Y : curPos.Y + measures[1].Height - tmpHeight;
                    rectVal = new RectangleF(curPos.X + this.widthCaption + this.marginCapVal, maxHeightVal, (float)maxWidthVal, measures[2].Height);
                    rectUnit = new RectangleF(curPos.X + this.widthCaption + this.marginCapVal + this.widthValue - this.widthUnit, maxHeightVal, this.widthUnit, measures[3].Height);
                }
                else if (measures[2].Width < maxWidthVal && measures[3].Width > this.widthUnit && measures[2].Width + measures[3].Width < this.widthValue)
                {
                    tmpHeight = Math.Max(measures[2].Height, measures[3].Height);
                    maxHeightVal = (tmpHeight > measures[1].Height) ? curPos.Y : curPos.Y + measures[1].Height - tmpHeight;
                    maxWidthVal = (int)(this.widthValue - this.marginValUnit - measures[3].Width);
                    rectVal = new RectangleF(curPos.X + this.widthCaption + this.marginCapVal, maxHeightVal, (float)maxWidthVal, measures[2].Height);
                    rectUnit = new RectangleF(curPos.X + this.widthCaption + this.marginCapVal + maxWidthVal + this.marginValUnit, maxHeightVal, measures[3].Width, measures[3].Height);
                }
                else if (measures[2].Width > maxWidthVal && measures[3].Width < this.widthUnit && measures[2].Width + measures[3].Width < this.widthValue)
                {
                    tmpHeight = Math.Max(measures[2].Height, measures[3].Height);
                    maxHeightVal = (tmpHeight > measures[1].Height) ? curPos.Y : curPos.Y + measures[1].Height - tmpHeight;
                    rectVal = new RectangleF(curPos.X + this.widthCaption + this.marginCapVal, maxHeightVal, measures[2].Width, measures[2].Height);
                    maxWidthVal = (int)(this.widthValue - this.marginValUnit - measures[2].Width);
                    rectUnit = new RectangleF(curPos.X + this.widthCaption + this.marginCapVal + measures[2].Width + this.marginValUnit, maxHeightVal, (float)maxWidthVal, measures[3].Height);
                }
                else
                {
                    // Otherwise the value is stacked above the unit, each across the full
                    // widthValue and top-aligned, matching the stacked height from MeasureValue.
                    rectVal = new RectangleF(curPos.X + this.widthCaption + this.marginCapVal, curPos.Y, this.widthValue, measures[2].Height);
                    rectUnit = new RectangleF(curPos.X + this.widthCaption + this.marginCapVal, curPos.Y + measures[2].Height + this.marginItemItem, this.widthValue, measures[3].Height);
                }
                this.graphics.DrawString(val.Val, this.fontValue, this.brushValue, rectVal, this.formatRight);
                this.graphics.DrawString(val.Unit, this.fontValue, this.brushValue, rectUnit, this.formatLeft);
            }
            else
            {
                // Same vertical rule as above: top when the value is taller than the caption, else
                // aligned with the caption's last line.
                maxHeightVal = (measures[2].Height > measures[1].Height) ? curPos.Y : curPos.Y + measures[1].Height - measures[2].Height;
                rectVal = new RectangleF(curPos.X + this.widthCaption + this.marginCapVal, maxHeightVal, this.widthValue, measures[2].Height);
                this.graphics.DrawString(val.Val, this.fontValue, this.brushValue, rectVal, this.formatCenter);
            }
            return rectBounds;
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private SizeF MeasureInfo(OverviewInfo info, int depth, int columns)
        {
            // Small info texts use fontSmall and the rest use the caption font, both here and in
            // DoInfo.
            Font curFont = (info.Small) ? this.fontSmall : this.fontCaption;
            // An info spans whole columns minus the indent, e.g. two columns of 300 with gap 20 at
            // depth 1 and widthDepth 10 give 2 * 300 + 20 - 10 = 610.
            int width = (int)((float)columns * (this.widthCaption + this.widthValue + this.marginCapVal) - (float)depth * this.widthDepth + ((float)columns - 1) * this.marginColumnColumn);
            return this.graphics.MeasureString(info.Info, curFont, width, this.formatInfo);
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private RectangleF DoInfo(OverviewInfo info, PointF curPos, PointF overPos, int depth, int columns, float maxHeight, bool paint)
        {
            Font font = (info.Small) ? this.fontSmall : this.fontCaption;
            SizeF measures = this.MeasureInfo(info, depth, columns);
            // Horizontal step for an info: as many full columns, gaps included, as it spans.
            float width = (float)columns * (this.widthCaption + this.marginCapVal + this.widthValue + this.marginColumnColumn);
            RectangleF rect;
            RectangleF outp;

            // On height overflow the whole info moves to the top of the next column group, unless
            // two steps pass the width; the returned location continues below it in that new
            // column.
            if (curPos.Y + measures.Height > maxHeight + overPos.Y)
            {
                if (this.overviewMaxSize.Width >= 0.0f && curPos.X + 2.0f * width > this.overviewMaxSize.Width)
                    return new RectangleF(-1.0f, -1.0f, curPos.X, curPos.Y);
                outp = new RectangleF(curPos.X + width, overPos.Y + measures.Height + this.marginItemItem, curPos.X + 2.0f * width, overPos.Y + measures.Height + this.marginItemItem);
                rect = new RectangleF(curPos.X + width + (float)depth * this.widthDepth, overPos.Y, measures.Width, measures.Height);
            }
            else
            {
                // It fits: the next position is below it in the same column, and the right edge is
                // X plus the spanned width.
                outp = new RectangleF(curPos.X, curPos.Y + measures.Height + this.marginItemItem, curPos.X + width, curPos.Y + measures.Height + this.marginItemItem);
                rect = new RectangleF(curPos.X + (float)depth * this.widthDepth, curPos.Y, measures.Width, measures.Height);
            }

            if (paint)
                this.graphics.DrawString(info.Info, font, this.brushCaption, rect, this.formatInfo);
            return outp;
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private PointF GetPosBlock(OverviewBlock block, PointF curPos, PointF overPos, int depth, float maxHeight)
        {
            int width;
            float heightTitle = 0.0f;
            SizeF measureItem;
            PointF outp = new PointF(curPos.X, curPos.Y);
            OverviewItem item;

            if (block == null)
                return curPos;

            // The first child is measured so the block title is never left alone at a column
            // bottom.
            item = (OverviewItem)block.GetItem(0);
            // NewColumn forces a column break unless the position is already at a column top.
            if (block.NewColumn && curPos.Y != overPos.Y)
            {
                outp.X = curPos.X + this.widthCaption + this.marginCapVal + this.widthValue + this.marginColumnColumn;
                outp.Y = overPos.Y;
            }
            else if (item != null)
            {
                if (block.Title != null && block.Title != "")
                {
                    width = (int)(this.widthCaption + this.marginCapVal + this.widthValue - (float)depth * this.widthDepth);
                    heightTitle = this.graphics.MeasureString(block.Title, this.fontTitle, width, this.formatTitle).Height;
                }

                // The first child is measured one level deeper, as DoBlock lays it out; for a
                // nested block only its title is measured.
                if (item is OverviewBlock)
                {
                    width = (int)(this.widthCaption + this.marginCapVal + this.widthValue - (float)(depth + 1) * this.widthDepth);
                    measureItem = this.graphics.MeasureString(((OverviewBlock)item).Title, this.fontTitle, width, this.formatTitle);
                }
                else if (item is OverviewInfo)
                    measureItem = this.MeasureInfo((OverviewInfo)item, depth + 1, block.Columns);
                else if (item is OverviewValue)
                    measureItem = this.MeasureValue((OverviewValue)item, depth + 1)[0];
                else
                    measureItem = new SizeF(0.0f, 0.0f);

                // If title, first child and the gap don't fit below the current position, the
                // block starts the next column.
                if (curPos.Y + measureItem.Height + heightTitle + this.marginItemItem > maxHeight + overPos.Y)
                {
                    outp.X = curPos.X + this.widthCaption + this.marginCapVal + this.widthValue + this.marginColumnColumn;
                    outp.Y = overPos.Y;
                }
            }

            // This width check applies to unchanged positions as well.
            if (this.overviewMaxSize.Width >= 0.0f && outp.X + this.widthCaption + this.marginCapVal + this.widthValue + this.marginColumnColumn > this.overviewMaxSize.Width + 5.0f)
                return new PointF(-1.0f, -1.0f);
            return outp;
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private RectangleF DoBlock(OverviewBlock block, PointF curPos, PointF overPos, int depth, float maxHeight, bool paint)
        {
            int maxWidthVal;
            SizeF measureVal;
            SizeF measureTmp;
            RectangleF itemRect;
            RectangleF rectTitle;
            PointF posBlock;
            int curChild;

            // Places the block, draws its title, then walks its children at depth + 1 with the
            // block's column count while keeping the largest right and bottom edges.
            posBlock = this.GetPosBlock(block, curPos, overPos, depth, maxHeight);
            // The extent starts at the incoming position, so an empty untitled block reports that
            // position.
            measureVal = new SizeF(curPos);
            itemRect = new RectangleF(posBlock.X, posBlock.Y, posBlock.X, posBlock.Y);
            // When the block itself doesn't fit, nothing is pushed here; the caller records this
            // block's index.
            if (posBlock.X < 0.0f && posBlock.Y < 0.0f)
                return new RectangleF(-1.0f, -1.0f, curPos.X, curPos.Y);

            if (block.Title != null && block.Title != "")
            {
                // Title width matches the measurement in GetPosBlock.
                maxWidthVal = (int)(this.widthCaption + this.marginCapVal + this.widthValue - (float)depth * this.widthDepth);
                measureTmp = this.graphics.MeasureString(block.Title, this.fontTitle, maxWidthVal, this.formatTitle);
                if (paint)
                {
                    rectTitle = new RectangleF(itemRect.X + (float)depth * this.widthDepth, itemRect.Y, (float)maxWidthVal, measureTmp.Height);
                    this.graphics.DrawString(block.Title, this.fontTitle, this.brushTitle, rectTitle, this.formatTitle);
                }
                // Children start below the title plus the item gap, and the extent takes in the
                // title's right edge and bottom.
                itemRect.Y += measureTmp.Height + this.marginItemItem;
                measureVal.Width = itemRect.X + measureTmp.Width;
                measureVal.Height = itemRect.Y;
            }

            // On a resumed pass this pops the index saved for this block, otherwise it starts at
            // child 0; only blocks along the resumed path find an index here.
            curChild = (this.state.Count > 0) ? (int)this.state.Pop() : 0;
            for (; curChild < block.ItemCount; curChild++)
            {
                itemRect = this.DoItem((OverviewItem)block.GetItem(curChild), itemRect.Location, overPos, depth + 1, block.Columns, maxHeight, paint);
                if (itemRect.Width > measureVal.Width)
                    measureVal.Width = itemRect.Width;
                if (itemRect.Height > measureVal.Height)
                    measureVal.Height = itemRect.Height;
                // Extents are updated before this check, taking in the sentinel's size, which
                // holds the position the failing child reached.
                if (itemRect.X < 0.0f && itemRect.Y < 0.0f)
                {
                    // Saving the failing child's index makes the next pass restart at that child.
                    this.state.Push(curChild);
                    return itemRect;
                }
            }

            // The gap after a block enters both the bottom edge and the next position.
            measureVal.Height += this.marginBlockBlock;
            itemRect.Y += this.marginBlockBlock;
            return new RectangleF(itemRect.Location, measureVal);
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private RectangleF DoSection(OverviewSection section, PointF curPos, float maxHeight, bool paint)
        {
            // Walks a section's top-level blocks at depth 0. curPos also serves as overPos, so
            // every column in the section restarts at the section's top Y and maxHeight counts
            // from there.
            int curChild;
            SizeF size;
            RectangleF itemRect;

            size = new SizeF(curPos);
            itemRect = new RectangleF(curPos.X, curPos.Y, curPos.X, curPos.Y);

            // Resume index for this section, popped before any block pops its own.
            curChild = (this.state.Count > 0) ? (int)this.state.Pop() : 0;
            for (; curChild < this.data.BlockCount(section); curChild++)
            {
                itemRect = this.DoBlock((OverviewBlock)this.data.GetBlock(section, curChild), itemRect.Location, curPos, 0, maxHeight, paint);
                if (itemRect.Width > size.Width)
                    size.Width = itemRect.Width;
                if (itemRect.Height > size.Height)
                    size.Height = itemRect.Height;
                if (itemRect.X < 0.0f && itemRect.Y < 0.0f)
                {
                    // Pushed after the deeper blocks pushed theirs, so this index lies on top for
                    // the next pass.
                    this.state.Push(curChild);
                    return new RectangleF(itemRect.Location, size);
                }
            }
            // Location is the next position and the size holds the right and bottom edges.
            return new RectangleF(itemRect.Location, size);
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public Size GetSize(Graphics graphics)
        {
            // Measures everything with unlimited width, stacking each section below the previous
            // one's bottom edge; the result is the largest right and bottom edge, truncated to
            // int. Like a painting walk it pops any indices left on the state stack.
            PointF curPos = (PointF)new Point(0, 0);
            Size size = new Size(0, 0);
            RectangleF itemRect;

            if (graphics == null || this.data == null)
                return size;

            this.graphics = graphics;
            this.overviewMaxSize = new SizeF(-1.0f, -1.0f);

            itemRect = this.DoSection(OverviewSection.Head, curPos, this.maxHeightHead, false);
            // Height is the head's bottom edge, so the main section starts there.
            curPos.Y = itemRect.Height;
            if ((int)itemRect.Width > size.Width)
                size.Width = (int)itemRect.Width;
            if ((int)itemRect.Height > size.Height)
                size.Height = (int)itemRect.Height;

            itemRect = this.DoSection(OverviewSection.Main, curPos, this.maxHeight, false);
            // Foot starts below the main section's bottom edge.
            curPos.Y = itemRect.Height;
            if ((int)itemRect.Width > size.Width)
                size.Width = (int)itemRect.Width;
            if ((int)itemRect.Height > size.Height)
                size.Height = (int)itemRect.Height;

            itemRect = this.DoSection(OverviewSection.Foot, curPos, this.maxHeightFoot, false);
            curPos.Y = itemRect.Height;
            if ((int)itemRect.Width > size.Width)
                size.Width = (int)itemRect.Width;
            if ((int)itemRect.Height > size.Height)
                size.Height = (int)itemRect.Height;

            return size;
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public void Paint(Graphics graphics, Point pos)
        {
            PointF curPos;
            RectangleF itemRect;

            // Draws everything in one pass from pos, limiting columns to the width that GetSize
            // measured; stateSec is neither read nor changed.
            curPos = (PointF)new Point(pos.X, pos.Y);
            if (graphics == null)
                return;

            this.graphics = graphics;
            // GetSize yields 0, 0 for null data, which the next check then returns on.
            this.overviewMaxSize = (SizeF)this.GetSize(graphics);
            if (this.data == null)
                return;

            itemRect = this.DoSection(OverviewSection.Head, curPos, this.maxHeightHead, true);
            // Each section starts at the previous section's bottom edge.
            curPos.Y = itemRect.Height;
            itemRect = this.DoSection(OverviewSection.Main, curPos, this.maxHeight, true);
            curPos.Y = itemRect.Height;
            this.DoSection(OverviewSection.Foot, curPos, this.maxHeightFoot, true);
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public bool Paint(Graphics graphics, Rectangle rect)
        {
            RectangleF itemRect;
            PointF curPos;

            // Paged drawing: fills rect and returns false when a column would pass its width, so
            // the caller can call again and resume; true once the foot is done or there is no
            // data. Null graphics also gives false.
            curPos = (PointF)new Point(rect.X, rect.Y);
            if (graphics == null)
                return false;

            this.graphics = graphics;
            // The width limit is compared against absolute X positions in the walk.
            this.overviewMaxSize = (SizeF)rect.Size;
            if (this.data == null)
                return true;

            // Sections finished in earlier calls are skipped; a resumed section starts again at
            // the top of rect.
            if (this.stateSec == OverviewSection.Head)
            {
                itemRect = this.DoSection(OverviewSection.Head, curPos, this.maxHeightHead, true);
                if (itemRect.X < 0.0f && itemRect.Y < 0.0f)
                    return false;
                curPos.Y = itemRect.Height;
                // Head is complete, so later calls continue with the main section.
                this.stateSec = OverviewSection.Main;
            }

            if (this.stateSec == OverviewSection.Main)
            {
                itemRect = this.DoSection(OverviewSection.Main, curPos, this.maxHeight, true);
                if (itemRect.X < 0.0f && itemRect.Y < 0.0f)
                    return false;
                curPos.Y = itemRect.Height;
                this.stateSec = OverviewSection.Foot;
            }

            if (this.stateSec == OverviewSection.Foot)
            {
                itemRect = this.DoSection(OverviewSection.Foot, curPos, this.maxHeightFoot, true);
                if (itemRect.X < 0.0f && itemRect.Y < 0.0f)
                    return false;
                // After the foot completes, the next call starts over with the head.
                this.stateSec = OverviewSection.Head;
            }

            return true;
        }

        #endregion
    }
}
