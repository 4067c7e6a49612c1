/*
 * Keeps an in-memory list of credit conditions, each of type Kredit, Bausparer or Leasing, and
 * looks them up either by overall position or by position within one type. Adding, deleting and
 * syncing entries call DataChanged on the base class. Storage is split in two: WriteToFile and
 * ReadFromFile keep the ProgramCredit entries in an XML file in a per-user folder, while the
 * DocData overrides Write and Read put the other entries into the caller's XML stream.
 * Project-specific entries are written by neither. Before the file path is used, the folder is
 * created and a default XML file is copied there from an embedded resource if no file exists yet.
 */
using System;
using System.IO;
using System.Collections;
using System.Windows.Forms;
using System.Xml.XPath;
using System.Reflection;
using System.Xml;
using System.Xml.Serialization;
using Galnelio.Helper;

namespace Galnelio.Wirtschaftlichkeit.Data
{
	/// <summary>
	/// Kredit- und Kreditkonditionenverwaltung
	/// </summary>
	public class CredConManager : DocData
	{
		public CredConManager(DocData parent)
			: base(parent)
		{
			creditConditions = new ArrayList();
		}


		/// <summary>
		/// File name used by WriteToFile, ReadFromFile and the resource extraction; the file sits
		/// directly in the user directory.
		/// </summary>
		static private string fileName = "CreditConditions.xml";
		
		/// <summary>
		/// Set again from getAndCreateUserDirectory each time WriteToFile or ReadFromFile runs.
		/// </summary>
		private string directory;
		
		/// <summary>
		/// Set by NewCondition and DeleteCondition; nothing in this class resets it to false.
		/// </summary>
		private bool isModified;
		/// <summary>
		/// Holds CreditCondition objects only; every cast in this class relies on that.
		/// </summary>
		private ArrayList creditConditions;
		
		#region Eigenschaften/Index-Operatoren/Events:
		
		public override bool IsModified 
		{
			get {return isModified;}
		}
		
		public int ConditionCount
		{
			get {return creditConditions.Count;}
		}
		
		/// <summary>
		/// Scans the whole list on every call; the Bausparer and Leasing counts below work the same
		/// way.
		/// </summary>
		public int ConditionKreditCount
		{
			get 
			{
				int cnt=0;
				for(int i=0; i<creditConditions.Count; i++) 
				{
					if(((CreditCondition)creditConditions[i]).ConditionTyp == CreditConditionTyp.Kredit) cnt++;
				}
				return cnt;
			}
		}
		
		public int ConditionBausparerCount
		{
			get 
			{
				int cnt=0;
				for(int i=0; i<creditConditions.Count; i++) 
				{
					if(((CreditCondition)creditConditions[i]).ConditionTyp == CreditConditionTyp.Bausparer) cnt++;
				}
				return cnt;
			}
		}
		
		public int ConditionLeasingCount
		{
			get 
			{
				int cnt=0;
				for(int i=0; i<creditConditions.Count; i++) 
				{
					if(((CreditCondition)creditConditions[i]).ConditionTyp == CreditConditionTyp.Leasing) cnt++;
				}
				return cnt;
			}
		}

		/// <summary>
		/// An out-of-range index gives null instead of throwing.
		/// </summary>
		public CreditCondition GetCondition(int index)
		{
			if((0<=index) && (index<creditConditions.Count))
			{
				return (CreditCondition)creditConditions[index];
			}
			else
			{
				return null;
			}
		}
		/// <summary>
		/// Counts only entries of the requested type, and realIndex is the position among them.
		/// Example: with types [Kredit, Leasing, Kredit], index 1 for Kredit skips the Leasing
		/// entry and returns the item at overall position 2. If the type has fewer than index+1
		/// entries, or index is negative, the result is null.
		/// </summary>
		public CreditCondition GetCondition(int index, CreditConditionTyp p_ConditionTyp)
		{
			CreditCondition condition=null;
			int realIndex=0;
			for(int i=0; i<ConditionCount; i++)
			{
				if(GetCondition(i).ConditionTyp==p_ConditionTyp)
				{
					if(realIndex==index)
					{
						condition=GetCondition(i);
						break;
					}
					realIndex++;
				}
			}
			return condition;
		}

		public CreditCondition GetConditionKredit(int index)
		{
			return GetCondition(index, CreditConditionTyp.Kredit);
		}
		public CreditCondition GetConditionBausparer(int index)
		{
			return GetCondition(index, CreditConditionTyp.Bausparer);
		}
		public CreditCondition GetConditionLeasingt(int index)
		{
			return GetCondition(index, CreditConditionTyp.Leasing);
		}
		
		public int Index(CreditCondition condition)
		{
			return creditConditions.IndexOf(condition);				
		}
		/// <summary>
		/// Works as the inverse of GetCondition(index, type): it counts same-type entries up to and
		/// including the one that is the same object. Null gives -1. A condition not in the list
		/// gives the number of entries of its type minus one.
		/// </summary>
		public int IndexWithTyp(CreditCondition condition)
		{
			int index=-1;
			if(condition!=null) 
			{
				for(int i=0; i<creditConditions.Count; i++)
				{
					if(((CreditCondition)creditConditions[i]).ConditionTyp==condition.ConditionTyp)
					{
						index++;
						// Casting to object makes this a reference comparison, so an equal but
						// separate instance does not stop the loop.
						if(creditConditions[i]==(object)condition) break;
					}
				}
			}
			return index;
		}
		
		#endregion

		#region Methoden:
		/// <summary>
		/// Creates an empty condition owned by this manager, appends it, sets the modified flag and
		/// raises DataChanged.
		/// </summary>
		public CreditCondition NewCondition()
		{
			int index;
			CreditCondition condition=null;
			condition=new CreditCondition(this);
			index=creditConditions.Add(condition);
			if(index>=0) 
			{
				isModified=true;
				DataChanged();
				return condition;				
			}						
			return null;
		}
		
		/// <summary>
		/// Like NewCondition(), but the new entry is built from p_Condition, and that new object is
		/// returned, not p_Condition.
		/// </summary>
		public CreditCondition NewCondition(CreditCondition p_Condition)
		{
			int index;
			CreditCondition condition=null;
			condition=new CreditCondition(this, p_Condition);
			index=creditConditions.Add(condition);
			if(index>=0) 
			{
				isModified=true;
				DataChanged();
				return condition;				
			}						
			return null;
		}
		
		/// <summary>
		/// Removing an object that is not in the list changes nothing, but the flag is still set,
		/// DataChanged is still raised and true is returned.
		/// </summary>
		public bool DeleteCondition(CreditCondition creditCondition)
		{
			creditConditions.Remove(creditCondition);
			isModified=true;
			DataChanged();
			return true;
		}
		
		/// <summary>
		/// An out-of-range index returns false without raising DataChanged.
		/// </summary>
		public bool DeleteCondition(int index)
		{
			if((0<=index) && (index<creditConditions.Count))
			{
				creditConditions.RemoveAt(index);
				isModified=true;
				DataChanged();
				return true;
			}
			return false;
		}

		/// <summary>
		/// Returns the condition's current name unchanged.
		/// </summary>
		private string CreateNewName(CreditCondition condition)
		{
			return condition.Name;
		}
		/// <summary>
		/// Returns the first stored entry that is Similar to condition and has the same Name and
		/// Date. If there is none, a new entry built from condition is appended, a message box is
		/// shown and DataChanged is raised; this path does not set the modified flag.
		/// </summary>
		public CreditCondition SyncCondition(CreditCondition condition)
		{
			string nameToApply="";
			bool aenderungenEssentiel=false;
			CreditCondition condition_New=null, match=null, current;
			IEnumerator enumerator;
			string rtnMsg="";
			string rtnTtl="";
			DateTime lastDatablockAlteration=new DateTime();
			enumerator=creditConditions.GetEnumerator();
			while(enumerator.MoveNext())
			{
				// The break only happens on the next pass, so entries after the match are never
				// checked for a matching name.
				if(match!=null) break;
				current=(CreditCondition)enumerator.Current;
				if(current==null) continue;
				if(condition.Similar(current))
				{
					nameToApply=CreateNewName(condition);
					if(current.Name.Equals(nameToApply))
					{
						lastDatablockAlteration=current.Date;
						if(lastDatablockAlteration.Equals(condition.Date))
						{
							match=current;
						}
					}
				}
				// Any entry with the same name, similar or not, makes the new entry use the
				// constructor that also takes the result of CreateNewName.
				if(current.Name.Equals(condition.Name))
				{
					aenderungenEssentiel=true;
				}
			}
			if(match==null)
			{
				rtnMsg=StringTable.GetString("Auch wenn Sie alle wesentlichen Kreditkomponenten aller Kreditkonditionen mit derselben Bezeichnung betrachten stellen Sie fest, daß zwischen den wesentlichen Kreditkonditionen Differenzen vorhanden sind. Ihre Änderungen verändern die Bezeichnung der Kreditkondition.");
				rtnTtl=StringTable.GetString("Abgleich von Kreditkonditionen");
				if(aenderungenEssentiel)
				{
					condition_New=new CreditCondition(this, condition, CreateNewName(condition));
				}
				else
				{
					condition_New=new CreditCondition(this, condition);
				}
				creditConditions.Add(condition_New);
				// A modal dialog that blocks the caller until the user closes it, so SyncCondition
				// has to run where a UI can be shown.
				MessageBox.Show(rtnMsg, rtnTtl, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				DataChanged();
			}
			else
			{
				condition_New=match;
			}
			return condition_New;
		}
		
		/// <summary>
		/// Goes backwards so that RemoveAt does not shift entries still to be visited. Example:
		/// with three entries where 0 and 1 are project-specific, 1 is removed and then 0, and the
		/// third entry stays. The modified flag is not set and DataChanged is not raised.
		/// </summary>
		public void RemoceProjektSpecificCredits()
		{
			for(int i=ConditionCount-1; i>=0; i--)
			{
				if(GetCondition(i).Projektspezifisch)
				{
					creditConditions.RemoveAt(i);
				}
			}
		}
		#endregion
				
		#region Schnittstellendefinitionen "DocData":
		
		/// <summary>
		/// Overwrites the file with only the ProgramCredit, non-project entries, which are exactly
		/// the ones Write leaves out.
		/// </summary>
		public void WriteToFile()
		{
			XmlTextWriter writer;
			IEnumerator enumerator;
			directory=getAndCreateUserDirectory();
			writer=new XmlTextWriter(directory+@"\"+fileName, new System.Text.UTF8Encoding());
			writer.Formatting=Formatting.Indented;
			writer.Indentation=2;
			writer.IndentChar=' ';
			// Writes the XML declaration with standalone="yes".
			writer.WriteStartDocument(true);
			
			writer.WriteStartElement("CreditConditions");
			enumerator=creditConditions.GetEnumerator();
			while (enumerator.MoveNext())
			{ 
				if(!((CreditCondition)enumerator.Current).Projektspezifisch && ((CreditCondition)enumerator.Current).ProgramCredit)
				{
					writer.WriteStartElement("CreditCondition");
					((CreditCondition)enumerator.Current).Write(writer);
					writer.WriteEndElement();
				}						
			}
			writer.WriteEndElement();
			
			writer.WriteEndDocument();
			writer.Flush();
			writer.Close();
		}
		/// <summary>
		/// If the file is missing, the list stays as it is. Entries that are read are appended to
		/// the list, not swapped in, so reading twice stores them twice.
		/// </summary>
		public void ReadFromFile()
		{
			XmlTextReader reader=null;
			
			try
			{
				directory=getAndCreateUserDirectory();
				if(File.Exists(directory+@"\"+fileName))
				{
					reader=new XmlTextReader(directory+@"\"+fileName);
					reader.WhitespaceHandling=WhitespaceHandling.None;
					// A null resolver stops the reader from loading external resources that the
					// file refers to.
					reader.XmlResolver=null;
					reader.MoveToContent();
					reader.ReadStartElement("CreditConditions");
					Read(reader);
					reader.Close();
				}
			}
			catch(Exception exc)
			{
				if(reader!=null) reader.Close();
				// Closes the reader and throws again so the caller still gets the failure.
				throw exc;
			}
		}

		/// <summary>
		/// Writes the non-project, non-program entries as CreditCondition elements with no
		/// enclosing element; the caller provides it, and Read expects the same layout.
		/// </summary>
		public override void Write(XmlWriter p_Writer) 
		{
			IEnumerator enumerator;
			enumerator=creditConditions.GetEnumerator();
			while (enumerator.MoveNext())
			{ 
				if(!((CreditCondition)enumerator.Current).Projektspezifisch && !((CreditCondition)enumerator.Current).ProgramCredit)
				{
					p_Writer.WriteStartElement("CreditCondition");
					((CreditCondition)enumerator.Current).Write(p_Writer);
					p_Writer.WriteEndElement();
				}
			}
		}
		
		/// <summary>
		/// The reader must be positioned on the first CreditCondition element, and the loop stops
		/// at the first element that is not one. Read moves into the element's content, and
		/// ReadEndElement expects credit.Read to leave the reader on the closing tag.
		/// </summary>
		public override void Read(XmlReader reader) 
		{
			CreditCondition credit;
			while(reader.IsStartElement("CreditCondition"))
			{
				reader.Read();
				credit=new CreditCondition(this);
				credit.Read(reader);
				creditConditions.Add(credit);
				reader.ReadEndElement();
			}
		}
		#endregion
		
		#region Statische Methoden:
		
		/// <summary>
		/// Copies the embedded default file in 4096-byte blocks, and only when no file exists yet,
		/// so an existing file is never overwritten. Every exception is swallowed; if the resource
		/// is missing, the null stream fails inside the try and an empty file is left behind.
		/// </summary>
		public static void extractFilesToUserPath(string p_path)
		{
			try
			{
				Assembly myAssembly=typeof(CredConManager).Assembly;
				Stream input=null;
				int i=0;
				byte[] data=new byte[4096];
				
				FileStream output=null;
				if(!File.Exists(p_path+@"\"+fileName))
				{
					input=myAssembly.GetManifestResourceStream("Galnelio.Wirtschaftlichkeit.Resources.CreditConditions.xml");
					output=new FileStream(p_path+@"\"+fileName, FileMode.Create, FileAccess.Write);
					while((i=input.Read(data,0, 4096))>0) output.Write(data,0, i);
					output.Close();
					input.Close();
				}
			}
			catch(Exception)
			{
            }
		}

        /// <summary>
        /// Builds LocalApplicationData\CompanyName\ProductName and creates each level if needed.
        /// Every call also seeds the default file, so any caller that uses this path finds the XML
        /// file there.
        /// </summary>
        private static string getAndCreateUserDirectory()
        {
            string companyPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData).ToString() + @"\" + Application.CompanyName;
            string path = companyPath + @"\" + Application.ProductName;
            if (!Directory.Exists(companyPath))
            {
                Directory.CreateDirectory(companyPath);
            }
            if (!Directory.Exists(path))
            {
                Directory.CreateDirectory(path);
            }

            extractFilesToUserPath(path);

            return path;
        }
		#endregion

	}
}
