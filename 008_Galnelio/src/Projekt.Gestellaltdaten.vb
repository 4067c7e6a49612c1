' Members of the roof drawing's mounting-system data that only the reading of older project files
' (Projekt.2.vb ReadXml, the conversion after the read) uses. Each is a
' value the conversion reads and sets; none of them is stored or filled elsewhere.

Namespace PVscout.Dachzeichnung

    Partial Public Class BaseGestellsystem

        ' The system the base data stands for (the one erzeugeIGestellsystem stores).
        Public Property GestellsystemDaten As Galnelio.[Interface].Gestellsystem.IGestellsystem
            Get
                Return m_IGestellsystem
            End Get
            Set(ByVal value As Galnelio.[Interface].Gestellsystem.IGestellsystem)
                m_IGestellsystem = value
            End Set
        End Property

        ' The module's length and width in mm as the rack takes it in a field of that size: the module's own.
        Public Function getModulLength(ByVal p_Groesse As System.Drawing.Size, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Decimal
            If p_PVModul Is Nothing Then Return p_Groesse.Width
            Return p_PVModul.Laenge_mm
        End Function

        Public Function getModulWidth(ByVal p_Groesse As System.Drawing.Size, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Decimal
            If p_PVModul Is Nothing Then Return p_Groesse.Height
            Return p_PVModul.Breite_mm
        End Function

    End Class

    Partial Public Class DatenDachzeichnung

        ' The module article of a drawing read without one: it becomes the drawing's module.
        Public Sub AddPVModul(ByVal p_Modul As Galnelio.Artikel.PVModul)
            Me.PVModul = p_Modul
        End Sub

    End Class

End Namespace

Namespace PVscout.BaseGestellsystem

    Partial Public Class Obrotor
        ' The stored system kind (older files: a version number) and the location's system.
        Public Property Gestellsystem As Object
        Public Property Standort As Galnelio.[Interface].Gestellsystem.IGestellsystem
    End Class

    Partial Public Class RallaTix
        ' The clamp of the rails in general and the temporary article numbers by their key.
        Public Property KlemmenAllgmeinSchiene As Galnelio.Artikel.Artikel
        Public Property TempArtikelnummern As New Dictionary(Of String, Galnelio.Artikel.Artikel)
    End Class

    Partial Public Class Calnovia
        Public Property Winkel_a As Object
        Public Property Dachbelegung As Galnelio.[Interface].Gestellsystem.IGestellsystem
    End Class

End Namespace

Namespace PVscout.Gestellsystem.Calnovia

    Partial Public Class BasisGestellCalnovia
        Public Property PVModulFolge As Integer
    End Class

    Partial Public Class SingleFix
        Public Property Winkel_a As Object
        Public Property Winkelbezeichnung As Galnelio.Typ.Dachkonstruktion
    End Class

End Namespace

Namespace PVscout.Gestellsystem.RALLATIX

    Partial Public Class EinlagigesKlemmsystem
        Public Property SchieberKlemme As Galnelio.Artikel.Artikel
    End Class

    Partial Public Class ZweilagigesKlemmsystem
        Public Property Modulflaechenschiene_Links As Galnelio.Artikel.Artikel
        Public Property Modulflaechenschiene_Rechts As Galnelio.Artikel.Artikel
    End Class

    Partial Public Class EinlegeSystem
        Public Property EinlegeSchieberKlemme As Galnelio.Artikel.Artikel
        Public Property EndStueck As Galnelio.Artikel.Artikel
    End Class

End Namespace
