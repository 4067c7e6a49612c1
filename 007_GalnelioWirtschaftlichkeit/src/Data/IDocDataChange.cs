namespace Galnelio.Wirtschaftlichkeit.Data
{
    /// <summary>
    /// Empfänger der Änderungsmeldungen eines Dokuments
    /// </summary>
    public interface IDocDataChange
    {
        bool DocDataChanged(Document doc, DocData data);
    }
}
