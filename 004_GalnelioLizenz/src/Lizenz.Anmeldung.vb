Imports System.Xml.Serialization

''' <summary>
''' Die Anmeldedaten, mit denen sich das Hauptprogramm mit seiner Lizenz beim Aktualisierungsserver
''' meldet (008 FrmInternetUpdate.3), aus ihrem Aufrufer geschrieben: gehaltene Werte, leer, bis sie
''' gesetzt werden; sie gehören nicht in die Lizenzdatei und prüfen nichts.
''' </summary>
Partial Public Class Lizenz
    <XmlIgnore> Public Property Mandantenname As String = String.Empty
    <XmlIgnore> Public Property Passwort As String = String.Empty
    <XmlIgnore> Public Property Benutzername As String = String.Empty
    <XmlIgnore> Public Property Lizenznummer As String = String.Empty
    <XmlIgnore> Public Property Kundennummer As String = String.Empty
End Class
