using Galnelio.Wirtschaftlichkeit.Controls;

namespace Galnelio.Wirtschaftlichkeit.Konverter
{
    /// <summary>
    /// Diagramm und Tabelle, die das Hauptprogramm für Anzeige und Druck aus einem
    /// Konverter.Projekt füllt; die Fülle-Methoden legen das Ergebnis in Diagramm und Tabelle ab.
    /// </summary>
    public static class ModWirtschaftlichkeit
    {
        private static DiagramControl m_Diagramm;
        private static TableControl m_Tabelle;

        /// <summary>das zuletzt gefüllte Diagramm (angelegt beim ersten Zugriff)</summary>
        public static DiagramControl Diagramm
        {
            get
            {
                if (m_Diagramm == null) m_Diagramm = new DiagramControl();
                return m_Diagramm;
            }
        }

        /// <summary>die zuletzt gefüllte Tabelle mit ihren drei Plänen (angelegt beim ersten Zugriff)</summary>
        public static TableControl Tabelle
        {
            get
            {
                if (m_Tabelle == null) m_Tabelle = new TableControl();
                return m_Tabelle;
            }
        }

        /// <summary>Berechnet das Projekt und gibt es dem Diagramm.</summary>
        public static void PanelDiagrammFuellen(Projekt p_Projekt, bool p_MarktintegrationsmodellBeruecksichtigen)
        {
            Diagramm.Project = p_Projekt.GetDataProject(p_MarktintegrationsmodellBeruecksichtigen);
        }

        /// <summary>Berechnet das Projekt und gibt es der Tabelle (Finanz-, Erfolgs- und Liquiditätsplan).</summary>
        public static void PanelTabelleFuellen(Projekt p_Projekt, bool p_MarktintegrationsmodellBeruecksichtigen)
        {
            Tabelle.Project = p_Projekt.GetDataProject(p_MarktintegrationsmodellBeruecksichtigen);
        }
    }
}
