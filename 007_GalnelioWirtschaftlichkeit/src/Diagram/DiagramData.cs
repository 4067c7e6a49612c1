namespace Galnelio.Wirtschaftlichkeit.Diagram
{
    /// <summary>
    /// One chart point: a titled value at an x position. It is immutable after construction because
    /// there are no setters.
    /// </summary>
    public class DiagramData
    {
        private string title;
        /// <summary>
        /// Bezeichnung des Werts
        /// </summary>
        public string Title { get { return title; } }
        private int xVal;
        /// <summary>
        /// Jahr des Ertrags (0 = Jahr 1)
        /// </summary>
        public int XValue { get { return xVal; } }
        private decimal val;
        /// <summary>
        /// Wert in Euro bzw. in kWh
        /// </summary>
        public decimal Value { get { return val; } }

        public DiagramData(string title, int xValue, decimal val)
        {
            this.title = title;
            this.xVal = xValue;
            this.val = val;
        }
    }
}
