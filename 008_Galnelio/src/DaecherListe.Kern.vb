Imports Galnelio

' Used by ModPVscout.11, which stores the open roof drawing's data in the project before saving, and ModPVscout.18, which checks the file of the roof drawings, relative to the program folder.
Partial Public Class DaecherListe

    Private m_Daten As Dachzeichnung.Data.Dachzeichnung

    ''' <summary>Die Daten des zuletzt übernommenen Dachs; gesetzt ersetzen sie das Dach gleicher ID in der Liste (sonst kommen sie hinzu).</summary>
    Public Property Daten As Dachzeichnung.Data.Dachzeichnung
        Get
            Return m_Daten
        End Get
        Set(value As Dachzeichnung.Data.Dachzeichnung)
            m_Daten = value
            If value Is Nothing Then Return
            Dim l_Index As Integer = Elemente.FindIndex(Function(d As Dachzeichnung.Data.Dachzeichnung) d IsNot Nothing AndAlso d.ID = value.ID)
            If l_Index >= 0 Then
                Elemente(l_Index) = value
            Else
                Elemente.Add(value)
            End If
        End Set
    End Property

    ' The folder (with separator, relative to the program folder) and the file name of the roof drawings: the drawing's assembly beside the program.
    Public Property Pfad As String = String.Empty
    Public Property Dateiname As String = IO.Path.GetFileName(GetType(Dachzeichnung.Data.Dachzeichnung).Assembly.Location)

    Public Function getPfad() As String
        Return Pfad
    End Function

    Public Function getDateiname() As String
        Return Dateiname
    End Function

    ''' <summary>Das gewählte Dach des Projekts (ModPVscout.getAktuellesDach); aus dem Aufrufer (ModPVscout.5) geschrieben.</summary>
    Public Function getSelectedDach() As Dachzeichnung.Data.Dachzeichnung
        Return ModPVscout.getAktuellesDach()
    End Function

End Class
