namespace Galnelio.Wirtschaftlichkeit.Data
{
    /// <summary>Anzeige, die über Änderungen eines Prüfergebnisses benachrichtigt wird</summary>
    public interface ICheckResultView
    {
        void CheckResultChanged(CheckResult result);
    }
}
