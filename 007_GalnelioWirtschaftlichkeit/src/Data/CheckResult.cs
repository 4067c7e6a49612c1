/*
 * Collects the faults of a check and tells registered ICheckResultView observers after each
 * change. AddFault, RemoveFault and AddResult change the list and then call NotifyViews, which
 * passes this object so each view can re-read it.
 */
using System;
using System.Collections;

namespace Galnelio.Wirtschaftlichkeit.Data
{
	public class CheckResult {

		private ArrayList faults;
		private ArrayList views;
		private bool extended;

		public int Count {
			get {
				return faults.Count;
			}
		}

		public CheckResult() {
			faults = new ArrayList();
			views = new ArrayList();
		}

		public void AddView(ICheckResultView view) {
			views.Add(view);
		}

		public void RemoveView(ICheckResultView view) {
			views.Remove(view);
		}

		/// <summary>
		/// Faults stay unique by Number. A fault whose number is already present is dropped
		/// silently, and no view is notified.
		/// </summary>
		public void AddFault(CheckFault fault) {
			if(!ContainsFault(fault.Number)) {
				faults.Add(fault);
				NotifyViews();
			}
		}

		public bool ContainsFault(int faultNumber) {
			IEnumerator e = faults.GetEnumerator();
			while(e.MoveNext()) {
				if(((CheckFault)e.Current).Number == faultNumber) {
					return true;
				}
			}
			return false;
		}

		/// <summary>
		/// Removes only the first match. Views are notified only when something was removed.
		/// </summary>
		public void RemoveFault(int faultNumber) {
			for(int i = 0; i < faults.Count; i++) {
				if(((CheckFault)faults[i]).Number == faultNumber) {
					faults.RemoveAt(i);
					NotifyViews();
					return;
				}
			}
		}

		/// <summary>
		/// Appends every fault of the other result without the number check, so numbers can repeat.
		/// Views are notified even if nothing was added.
		/// </summary>
		public void AddResult(CheckResult result) {
			faults.AddRange(result.faults);
			NotifyViews();
		}

		public IEnumerator GetFaults() {
			return faults.GetEnumerator();
		}

		/// <summary>
		/// Returns null for num at or past Count, but a negative num reaches the ArrayList indexer,
		/// which throws.
		/// </summary>
		public CheckFault GetFault(int num) {
			if(num < faults.Count) {
				return (CheckFault)faults[num];
			} else {
				return null;
			}
		}

		public bool Extended {
			get {
				return extended;
			}
			set {
				extended = value;
			}
		}

		/// <summary>
		/// True as soon as one fault has type ERROR. Faults of other types are skipped.
		/// </summary>
		public bool HasErrors() {
			IEnumerator e = faults.GetEnumerator();
			while(e.MoveNext()) {
				if(((CheckFault)e.Current).Type != CheckFaultType.ERROR) {
					continue;
				}
				return true;
			}
			return false;
		}

		public void NotifyViews() {
			IEnumerator e = views.GetEnumerator();
			while(e.MoveNext()) {
				((ICheckResultView)e.Current).CheckResultChanged(this);
			}
		}

		public void PrintFaults() {
			IEnumerator e = faults.GetEnumerator();
			while(e.MoveNext()) {
			}
		}
	}
}
