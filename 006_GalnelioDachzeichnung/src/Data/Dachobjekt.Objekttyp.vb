Namespace Data

Partial Class Dachobjekt

    ''' <summary>
    ''' Die Art des Störobjekts (Kamin, Fenster ...), wie die Dachzeichnung in 008 sie beim Ändern eines Störobjekts vom
    ''' gezeichneten Objekt übernimmt (Controls.Dachobjekt.ObjektTyp); gehaltener Wert.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()>
    Public Property Objekttyp As enumDisturbObjektType

End Class

End Namespace
