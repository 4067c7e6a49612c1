namespace Galnelio.Wirtschaftlichkeit.Overview
{
    public partial class Overview
    {
        /// <summary>
        /// Eine Übersicht mit Titel im Stil der Vorlage (Schriften, Farben, Formate, Maße).
        /// </summary>
        public Overview(string title, Overview template)
            : this()
        {
            this.Title = title;
            this.brushTitle = template.brushTitle;
            this.brushCaption = template.brushCaption;
            this.brushValue = template.brushValue;
            this.penLine = template.penLine;
            this.fontTitle = template.fontTitle;
            this.fontCaption = template.fontCaption;
            this.fontValue = template.fontValue;
            this.fontSmall = template.fontSmall;
            this.formatCaption = template.formatCaption;
            this.formatRight = template.formatRight;
            this.formatCenter = template.formatCenter;
            this.formatLeft = template.formatLeft;
            this.formatInfo = template.formatInfo;
            this.formatTitle = template.formatTitle;
            this.marginCapVal = template.marginCapVal;
            this.marginValUnit = template.marginValUnit;
            this.marginItemItem = template.marginItemItem;
            this.marginBlockBlock = template.marginBlockBlock;
            this.marginColumnColumn = template.marginColumnColumn;
            this.widthCaption = template.widthCaption;
            this.widthValue = template.widthValue;
            this.widthUnit = template.widthUnit;
            this.widthDepth = template.widthDepth;
            this.maxHeight = template.maxHeight;
            this.maxHeightHead = template.maxHeightHead;
            this.maxHeightFoot = template.maxHeightFoot;
        }

        /// <summary>Titel der Übersicht</summary>
        public string Title { get; private set; }
    }
}
