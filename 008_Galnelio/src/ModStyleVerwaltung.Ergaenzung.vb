''' <summary>
''' Aus den Aufrufern geschrieben (UserStoerobjekt.4, initRegisterkarten): die Schalter der Ausgabe, ob das
''' Störobjekt-Panel den Hinweis zu Calnovia-Dachhaken zeigt. Wie CalnoviaAuslastungAktiv sind die Calnovia-Teile
''' in dieser Ausgabe aus.
''' </summary>
Partial Module ModStyleVerwaltung

    Function calnoviaHaekenAktiv() As Boolean

        Return False

    End Function

    Function dachhaekenUnterkonstruktionAktiv() As Boolean

        Return False

    End Function

End Module
