using System.Collections;

namespace Galnelio.Wirtschaftlichkeit.Data
{
    public abstract class Document : DocData
    {
        #region Private Felder

        /// <summary>Flag für die gesperrte Aktualisierung</summary>
        private bool lockRefresh = false;

        /// <summary>
        /// Daten für die gesperrte Aktualisierung
        /// </summary>
        private DocData lockData = null;

        /// <summary>
        /// Kontrollliste
        /// </summary>
        private ArrayList controls = new ArrayList();

        #endregion

        /// <summary>
        /// Ein neues Dokument ohne Steuerelemente
        /// </summary>
        protected Document()
        {
            controls = new ArrayList();
        }

        #region Abstrakte Methoden (vom Dokumententyp abhängig)

        /// <summary>
        /// Datei schreiben
        /// </summary>
        public abstract void WriteToFile();

        /// <summary>
        /// Datei lesen
        /// </summary>
        /// <param name="fileName">Dateiname</param>
        public abstract void ReadFromFile(string fileName);

        #endregion

        #region öffentliche Eigenschaften

        /// <summary>
        /// Anzahl der Kontrollelemente
        /// </summary>
        public int ControlCount { get { return controls.Count; } }

        /// <summary>
        /// Gibt an, ob die Aktualisierung von Steuerelementen gesperrt ist
        /// </summary>
        protected bool LockRefresh { get { return lockRefresh; } }

        #endregion

        #region öffentliche Methoden

        /// <summary>
        /// Schaltet die Aktualisierung von Steuerelementen um
        /// </summary>
        /// <param name="enable">true = Die Aktualisierung von Steuerelementen wird gesperrt; false = die Sperre wird aufgehoben</param>
        /// <param name="data">Datenmodul mit neuen Daten</param>
        /// <returns>true = die Sperre wurde gesetzt bzw. vom sperrenden Datenmodul aufgehoben; false = der Zustand wurde nicht geändert</returns>
        public virtual bool RefreshLock(bool enable, DocData data) {
			// Only the first lock is taken; a second enable while locked returns false and keeps
			// the original owning data module.
			if(enable) {
				if(lockRefresh == false) {
					lockRefresh = true;
					lockData = data;
					return true;
				}
            } else {
				// The lock is released only by the same data module instance that set it. Any
				// other module, or releasing while unlocked, leaves the state unchanged and
				// returns false.
				if(lockRefresh && lockData == data) {
					// The flag must be cleared before RefreshControls, which returns without
					// notifying anything while the lock is set.
					lockRefresh = false;
					lockData = null;
					// Controls are refreshed with the releasing module's data, because changes
					// made during the lock were never passed on.
					RefreshControls(data);
                    return true;
                }
			}
            return false;
        }

		/// <summary>
		/// Slot für die Änderung der Datenmodule
		/// </summary>
		/// <param name="data">Datenmodul mit den letzten Änderungen</param>
		public virtual bool DocumentChanged(DocData data){
			// This short-circuits, so nothing is refreshed while locked and false is returned.
			return lockRefresh == false && RefreshControls (data);
		}

        /// <summary>
        /// Meldet eine Änderung des Dokuments selbst
        /// </summary>
        public bool DocumentChanged()
        {
            return DocumentChanged(this);
        }

        /// <summary>
        /// Steuerelement dem Dokument anfügen
        /// </summary>
        /// <param name="docDataChange">Steuerlement, welches geändert werden soll</param>
        /// <returns>Ob das Steuerelement dem Dokument neu angefügt wurde</returns>
        public bool AddControl(IDocDataChange docDataChange)
        {
            // Controls can only be registered once the list exists; otherwise this returns false.
            if (controls == null)
            {
                return false;
            }
            else if (ContainsControl(docDataChange) == false)
            {
                // Duplicates are rejected by ContainsControl, so each control is notified once per
                // refresh.
                controls.Add(docDataChange);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Prüft, ob ein Steuerelement im Dokument enthalten ist
        /// </summary>
        /// <param name="docDataChange">Steuerelement, welches geprüft werden soll</param>
        /// <returns>Ob das Steuerelement im Dokument enthalten ist</returns>
        public bool ContainsControl(IDocDataChange docDataChange)
        {
            // ArrayList.Contains compares with Equals, and a missing list counts as not contained.
            return controls != null && controls.Contains(docDataChange);
        }
        
        /// <summary>
        /// Steuerelement aus dem Dokument entfernen
        /// </summary>
        /// <param name="docDataChange">Steuerelement, welches entfernt werden soll</param>
        /// <returns>Ob das Steuerelement aus dem Dokument entfernt wurde</returns>
        public bool RemoveControl(IDocDataChange docDataChange)
        {
            if (controls != null && ContainsControl(docDataChange))
            {
                // Only the first matching entry is removed. Since AddControl prevents duplicates,
                // this removes the control entirely.
                controls.Remove(docDataChange);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Alle eingefügten Steuerelemente Aktualisieren
        /// </summary>
		/// <param name="data">Das Datenmodul, in dem die letzten Änderungen vorgenommen worden sind</param>
        public bool RefreshControls(DocData data)
        {
            if(lockRefresh)
            {
                return false;
            }
            // The document itself is notified before the controls, which are then notified in
            // registration order.
            DocDataChanged(this, data);
            foreach (IDocDataChange docDataChange in controls)
            {
				docDataChange.DocDataChanged (this, data);
            }
            return true;
        }

        /// <summary>
        /// Flag, das auf eine Änderung der Datenbank reagiert wird oder nicht
        /// </summary>
        /// <param name="doc">Dokument</param>
        /// <param name="data">Datenmodul, in dem Änderungen vorgenommen worden sind</param>
        public bool DocDataChanged(Document doc, DocData data)
        {
            // This always returns true, and RefreshControls ignores the result.
            return true;
        }

        #endregion
    }
}
