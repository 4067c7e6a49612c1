''' <summary>Die Vorschau des Generators auf der Seite der Generatordaten (aus dem Aufrufer geschrieben): zuruecksetzen leert sie.</summary>
Public Class GeneratorVorschau
    Inherits System.Windows.Forms.PictureBox

    Public Sub zuruecksetzen()
        Me.Image = Nothing
    End Sub

End Class

''' <summary>Die Meldungen zum Dach auf der Seite der Generatordaten (aus den Aufrufern geschrieben): HasMessage fragt, ob eine Meldung gesetzt ist.</summary>
Public Class StatusMonitorDach
    Inherits System.Windows.Forms.Label

    Public ReadOnly Meldungen As New List(Of Galnelio.Controls.StatusMonitor.Message)

    Public Function HasMessage(ByVal p_Meldung As Galnelio.Controls.StatusMonitor.Message) As Boolean
        Return Meldungen.Contains(p_Meldung)
    End Function

End Class

Partial Public Class UserGeneratorDaten

    ' ---- Aus den Aufrufern geschrieben (Session 6): Vorschau, Dachmeldungen, Lastzonen, Standorthinweis ----

    Friend WithEvents generatorVorschau As New GeneratorVorschau With {.Name = "generatorVorschau", .Visible = False}
    Friend WithEvents statusMonitorDach As New StatusMonitorDach With {.Name = "statusMonitorDach", .AutoSize = True}

    ''' <summary>Die Zahl der Module, wenn die Daten keine nennen: die der Dachdaten, die die Seite zeigt.</summary>
    Private Function ermittleAnzahlModule() As Integer
        If Me.dach Is Nothing Then Return 0
        Return Me.dach.AnzahlModule
    End Function

    ''' <summary>Die Dachart, deren Flächeneingaben die Seite zeigt (gehaltener Wert).</summary>
    Public Property SichtbareFlaecheDachartID As Object

    Private Sub setVisibleFlaeche(ByVal p_DachartID As Object)
        Me.SichtbareFlaecheDachartID = p_DachartID
    End Sub

    ''' <summary>Die Felder der Schnee- und Windlast zeigen die gewählten Lastzonen.</summary>
    Private Sub aktualisiereLastzonen()
        Me.txtSchneelast.Text = Me.cbSchneelastzone.Text
        Me.txtWindlast.Text = Me.cbWindzone.Text
    End Sub

    ''' <summary>Der Hinweis zum Standort des Projekts (Land und Postleitzahl), den die Seite zeigt.</summary>
    Public Property StandortHinweis As String

    Private Function ermittleStandortHinweis(ByVal p_Land As String, ByVal p_Postleitzahl As String) As String
        Return (p_Land & " " & p_Postleitzahl).Trim()
    End Function

    Private Sub setzeStandortHinweis(ByVal p_Hinweis As String)
        Me.StandortHinweis = p_Hinweis
    End Sub

End Class
