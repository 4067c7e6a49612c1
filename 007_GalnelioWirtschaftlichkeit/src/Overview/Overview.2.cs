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
            // Die Vorlage gibt ihre Höhen in Zeilen an (CreateStdOverview(22, 4, 3)), die Übersicht misst in Bildpunkten:
            // eine Zeile ist so hoch wie die Schrift der Beschriftung und der Abstand zweier Zeilen.
            float zeile = template.fontCaption.GetHeight() + template.marginItemItem;
            this.maxHeight = template.maxHeight * zeile;
            this.maxHeightHead = template.maxHeightHead * zeile;
            this.maxHeightFoot = template.maxHeightFoot * zeile;
        }

        /// <summary>Titel der Übersicht</summary>
        public string Title { get; private set; }
    }
}
