' Helpers that the bracket lookup of ModDatenbankGarleRen (getDatabaseBuegelWelvotia) calls: whether a bracket
' of the database is a current one, and the entry of an error in the trace log; the links and the picture the
' module choice (FrmAuswahlModul) shows for a GarleRen module.
Partial Module ModDatenbankGarleRen

    ''' <summary>
    ''' The marker that the module assignment wraps external modules' IDs in and appends to a framed
    ''' module's article number; a key, holding its own name.
    ''' </summary>
    Friend Const c_PVScoutMissingValue As String = "c_PVScoutMissingValue"

    ''' <summary>
    ''' The type texts a flashing built in place of a missing database entry is named with
    ''' (getDatabaseSeitenBlecheObenWelvotia): text keys, each holding its own name.
    ''' </summary>
    Private Const BL_Obenblech As String = "BL_Obenblech"
    Private Const BL_Endblech As String = "BL_Endblech"
    Private Const BL_Firstblech As String = "BL_Firstblech"
    Private Const BL_Dichthand As String = "BL_Dichthand"

    ''' <summary>
    ''' Whether a bracket of the database is current, that is still available (istVerfuegbar), so that
    ''' the lookup never hands out a discontinued one.
    ''' </summary>
    Private Function istAktuellerGarlerenBuegel(ByVal p_Buegel As Welvotia.Artikel.Buegel) As Boolean
        Return ModPVscout.istVerfuegbar(p_Buegel)
    End Function

    ''' <summary>
    ''' Writes an error of the database lookup to the trace log.
    ''' </summary>
    Private Sub addFehlerLog(ByVal p_Text As String)
        Trace.TraceError(p_Text)
    End Sub

    ''' <summary>
    ''' The maker's link, the datasheet link, the 3D picture link and the top-view picture that the module
    ''' choice shows for a GarleRen module. The module table (get_GarleRen_Module) has no columns for them,
    ''' so they keep what is set and are empty otherwise.
    ''' </summary>
    Partial Friend Class GarleRenModul
        Public Property link_Hersteller As String
        Public Property link_Internetdatenblatt As String
        Public Property link_Modulbild3D As String
        Public Property Modulbild As System.Drawing.Image
    End Class

    ' Used by the database paths of ModDatenbankGarleRen.5: the program runs as the
    ' planning program itself (PVscout mode), not in a test workspace nor as the Garleren edition.
    Private ReadOnly Property IsTestModus As Boolean
        Get
            Return False
        End Get
    End Property

    Private ReadOnly Property IsGarlerenModus As Boolean
        Get
            Return False
        End Get
    End Property

    Private ReadOnly Property IsPVscoutModus As Boolean
        Get
            Return True
        End Get
    End Property

    ' The base folders the database files lie under, each ending with the
    ' directory separator: the program's install folder, and the user's local folder as workspace.
    Private Function getPfadGalnelio() As String
        Return ModPfadangaben.getPfadInstallDir() & IO.Path.DirectorySeparatorChar
    End Function

    Private Function getPfadGarleren() As String
        Return ModPfadangaben.getPfadInstallDir() & IO.Path.DirectorySeparatorChar
    End Function

    Private Function getPfadWorkspace() As String
        Return ModPfadangaben.getPfadLokalerBenutzerordner() & IO.Path.DirectorySeparatorChar
    End Function

    ' Used by reloadDatenbanken: the lists are read between opening and closing the
    ' database; the lists are read from their files, so this only marks the connection as open.
    Private m_DatenbankVerbindungOffen As Boolean

    Private Sub oeffneDatenbankVerbindung()
        m_DatenbankVerbindungOffen = True
    End Sub

    Private Sub schliesseDatenbankVerbindung()
        m_DatenbankVerbindungOffen = False
    End Sub

    ' Used by getDatabaseSeitenBlecheObenWelvotia, FrmWechselrichter.4: the text of a text number in the set
    ' language, as the program's language module gives it.
    Public Class localisation
        Public Shared ReadOnly lokalisierer As New TextQuelle

        ' Used by FrmWechselrichter.4: the text of a text number, as lokalisierer.Text.
        Public Shared Function get_I18NString(ByVal p_TextNr As Integer) As String
            Return lokalisierer.Text(p_TextNr)
        End Function

        Public Class TextQuelle
            Public Function Text(ByVal p_TextNr As Integer) As String
                Return PVscout.Sprache.Sprache.getText(p_TextNr)
            End Function
        End Class
    End Class

    ' An error of the database lookup goes to the trace log (as addFehlerLog).
    Private Class Helfer
        Public Class Logging
            Public Shared Sub writeError(ByVal p_Text As String)
                Trace.TraceError(p_Text)
            End Sub
        End Class
    End Class

    ' The Garleren name a built flashing is named with, as text without
    ' surrounding blanks.
    Private Function getGarleRenNameNormiert(ByVal p_Garleren As Object) As String
        If p_Garleren Is Nothing Then Return String.Empty
        Return p_Garleren.ToString().Trim()
    End Function

    ' Used by getDatabaseProfileWelvotia, whose profile type is an Integer: the profile
    ' types by name; no number is given anywhere, so the purlin holds the enum's first value.
    Private Enum Profiltyp
        Pfette
    End Enum

End Module
