using System.Xml;

namespace Galnelio.Wirtschaftlichkeit.Data
{
    /// <summary>
    /// Datenmodul eines Dokuments: kennt sein übergeordnetes Datenmodul, meldet Änderungen an das
    /// Dokument und wird im XML-Format geschrieben und gelesen.
    /// </summary>
    public abstract class DocData
    {
        private DocData parent;

        protected DocData()
        {
        }

        protected DocData(DocData parent)
        {
            this.parent = parent;
        }

        /// <summary>übergeordnetes Datenmodul</summary>
        public DocData Parent
        {
            get { return parent; }
        }

        /// <summary>Dokument, zu dem das Datenmodul gehört</summary>
        public Document Doc
        {
            get
            {
                Document doc = this as Document;
                if (doc != null) return doc;
                return parent == null ? null : parent.Doc;
            }
        }

        public abstract bool IsModified { get; }

        public abstract void Write(XmlWriter p_Writer);

        public abstract void Read(XmlReader reader);

        /// <summary>
        /// Meldet die Änderung dieses Datenmoduls an das Dokument
        /// </summary>
        protected virtual bool DataChanged()
        {
            return DataChanged(this);
        }

        /// <summary>
        /// Meldet die Änderung eines Datenmoduls an das Dokument
        /// </summary>
        protected bool DataChanged(DocData data)
        {
            Document doc = Doc;
            return doc != null && doc.DocumentChanged(data);
        }
    }
}
