' Declares two delegate types for this partial user control. The first is a callback that receives
' a combination data list by reference, so the callee can replace it, along with the current
' combination. The second is an event handler signature that passes such a callback together with
' the sender.
Imports Galnelio
Imports Galnelio.Auslegung
Imports Galnelio.Auslegung.Kombination
Imports Galnelio.CAD
Imports Galnelio.CAD.Jira
Imports Galnelio.Controls
Imports Galnelio.Dachzeichnung
Imports Galnelio.Forms
Imports Galnelio.Interface
Imports Galnelio.Navigation
Imports Galnelio.Sprache
Imports Galnelio.Sprache.Xml
Imports Galnelio.Wirtschaftlichkeit
Imports System.Drawing
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Window
Imports Galnelio.Practices.Web
Imports Galnelio.Practices.Web.Netservice
Imports velterex.dto
Imports Galnelio.Auslegung.Stufe


Namespace GUI.PVSpeicher
Partial Public Class UserPVSpeicherErgebnis
    Inherits Galnelio.UserControl
    Implements IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

#Region "Ereignisse"

    ' Delegate ist der Rückgabewert für die Informationsübergabe ans Neuberechnungsmodul. Der Rückgabewert wird als Referenz übergeben.
    Public Delegate Sub schreibeWerte(ByRef obj As Galnelio.Auslegung.Kombination.DataList, ByVal p_AktuelleKombination As Galnelio.Auslegung.Kombination.Data)

    ''' <summary>
    ''' A handler of this type receives a schreibeWerte callback rather than the values themselves,
    ''' so it decides when to invoke it and with which DataList and current combination.
    ''' </summary>
    Public Delegate Sub schreibeProjektWerteAufDieGuiEventHandler(sender As Object, func As UserPVSpeicherErgebnis.schreibeWerte)

#End Region

End Class
End Namespace
