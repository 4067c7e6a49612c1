Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Texte, die mehrere Dialoge teilen (Modulauswahl: kein Modul ausgewählt, Fehler beim Füllen
    ''' der Listen), aus SharedString.resx; jeder Eintrag ist der Textschlüssel, lokalisierterText ist
    ''' sein Text in der eingestellten Sprache.
    ''' </summary>
    Friend Module SharedString

        Private ReadOnly m_ResourceManager As New Global.System.Resources.ResourceManager("My.Resources.SharedString", GetType(SharedString).Assembly)

        ''' <summary>Ein Eintrag: der Textschlüssel und sein Text in der eingestellten Sprache.</summary>
        Friend Class Eintrag
            Private ReadOnly m_Schluessel As String

            Friend Sub New(ByVal p_Schluessel As String)
                m_Schluessel = p_Schluessel
            End Sub

            Friend ReadOnly Property lokalisierterText() As String
                Get
                    Return Global.Galnelio.Sprache.Sprache.getText(m_Schluessel)
                End Get
            End Property
        End Class

        Friend ReadOnly Property ZurZeitKeinModulausgewaehlt() As Eintrag
            Get
                Return New Eintrag(m_ResourceManager.GetString("ZurZeitKeinModulausgewaehlt"))
            End Get
        End Property

        Friend ReadOnly Property fehlerVersionsArt() As Eintrag
            Get
                Return New Eintrag(m_ResourceManager.GetString("fehlerVersionsArt"))
            End Get
        End Property

    End Module

End Namespace
