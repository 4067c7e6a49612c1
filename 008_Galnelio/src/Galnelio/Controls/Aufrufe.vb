' Was die Masken und Module an den Steuerelementen von Galnelio.Controls aufrufen und nirgends
' deklariert ist, aus ihren Aufrufern geschrieben.

Namespace Galnelio.Controls

    Partial Public Class PVObjektPosition
        ''' <summary>Der Knopf, der das gewählte Objekt löscht (buLoeschen).</summary>
        Friend ReadOnly Property btnLoeschen As ButtonNavLanguage
            Get
                Return Me.buLoeschen
            End Get
        End Property
    End Class

    Partial Public Class TextBox
        ''' <summary>Die Eingabemaske des Felds (gehalten; Standard, bis sie gesetzt wird).</summary>
        Public Property Maske As Galnelio.Globals.Enums.Maske
        ''' <summary>Die Formatierung des Felds: seine eigene Maske.</summary>
        Public ReadOnly Property Formatierung As TextBox
            Get
                Return Me
            End Get
        End Property
    End Class

    Partial Public Class ComboBoxLanguage
        ''' <summary>Die gewählte Dachkonstruktion (= setSelected/getSelected).</summary>
        Public Property SelectedDachkonstruktion As Galnelio.Typ.Dachkonstruktion
            Get
                Return TryCast(Me.getSelected(), Galnelio.Typ.Dachkonstruktion)
            End Get
            Set(ByVal value As Galnelio.Typ.Dachkonstruktion)
                Me.setSelected(value)
            End Set
        End Property
    End Class

    Partial Public Class ListView
        ''' <summary>Die Sortierrichtung der Liste (Sorting der Windows-Liste).</summary>
        Public Property SortDir As Global.SortDirection
            Get
                Return If(Me.Sorting = System.Windows.Forms.SortOrder.Descending, Global.SortDirection.Descending, Global.SortDirection.Ascending)
            End Get
            Set(ByVal value As Global.SortDirection)
                Me.Sorting = If(value = Global.SortDirection.Descending, System.Windows.Forms.SortOrder.Descending, System.Windows.Forms.SortOrder.Ascending)
            End Set
        End Property
    End Class

    Partial Public Class TextBoxDescValueUnitLanguage
        ''' <summary>Nimmt die Meldungen, die das Feld bei falscher Eingabe setzt (E-Mail, Kommunikationsnummer), aus dem Statusmonitor.</summary>
        Public Sub resetStatus()
            StatusMonitor.EventHandling.resetStatusMonitorSub(Me, CStr(Galnelio.Controls.StatusMonitor.Message.FALSCHEEINGABE_EMAIL_STD.Channel))
            StatusMonitor.EventHandling.resetStatusMonitorSub(Me, CStr(Galnelio.Controls.StatusMonitor.Message.FALSCHEEINGABE_KOMMUNIKATIONSNUMMER_STD.Channel))
        End Sub
    End Class

End Namespace

''' <summary>Die Sortierrichtung einer Liste (FrmWechselrichter.3 setzt sie an der Galnelio-Liste).</summary>
Public Enum SortDirection
    Ascending
    Descending
End Enum

Namespace Galnelio.Controls.Navigation

    Partial Public Class RegisterkartenScrollable
        ''' <summary>Wählt die Registerkarte mit der Kennung p_ID (= SelectedID).</summary>
        Public Sub SelectID(ByVal p_ID As String, ByVal p_VonHistory As Boolean)
            Me.SelectedID = p_ID
        End Sub
    End Class

End Namespace

Namespace Galnelio.Controls.StatusMonitor

    Partial Public Class Message
        ''' <summary>Der Titel des Diagrammfensters (Textschlüssel, hält seinen eigenen Namen).</summary>
        Public Shared TITLEDIAGRAMFORM As New Message("TITLEDIAGRAMFORM", True, String.Empty)

        ''' <summary>Der Text der Meldung in der eingestellten Sprache (= ToString).</summary>
        Public ReadOnly Property GT As String
            Get
                Return Me.ToString()
            End Get
        End Property

        ''' <summary>Der Text der Meldung für einen Fenstertitel (wie GT).</summary>
        Public ReadOnly Property CG As String
            Get
                Return Me.ToString()
            End Get
        End Property

        ''' <summary>Ein Meldungstext nach seiner Nummer.</summary>
        Public NotInheritable Class Meldungstext
            Public Property Text As String
        End Class
        Public Shared Function Text(ByVal p_Nummer As Integer) As Meldungstext
            Return New Meldungstext With {.Text = Galnelio.Sprache.Sprache.getText(p_Nummer)}
        End Function
    End Class

    Partial Public Class Objekt
        ''' <summary>Nimmt die Meldung aus dem Statusmonitor, wer sie auch gesetzt hat.</summary>
        Public Sub unsetAll()
            EventHandling.resetStatusMonitorSub(Nothing, Me)
        End Sub
    End Class

End Namespace
