' Collects the fixed element and attribute names this frame system uses when writing and reading
' XML, so the writer and the reader rely on the same strings. Each value is the exact text stored
' in project files. Changing a value stops existing files from matching on reading, while renaming
' a constant alone leaves the files unaffected.
Namespace PVscout.BaseGestellsystem

    ''' <summary>
    ''' Die Namen der Elemente (l_/s_/ku8_) und Attribute (a_), unter denen Obrotor seine Daten in XML schreibt.
    ''' </summary>
    Friend NotInheritable Class SerialisationTags

        Public Const a_Name As String = "Name"
        Public Const a_Type As String = "Type"
        Public Const a_Value As String = "Value"
        ''' <summary>
        ''' Only the string value reaches the files; the prefix of the constant's name does not.
        ''' </summary>
        Public Const ku8_Aufstaenderungswinkel_Grad As String = "Aufstaenderungswinkel_Grad"
        Public Const l_Befestiger As String = "Befestiger"
        Public Const l_DesignObject As String = "DesignObject"
        Public Const l_Element As String = "Element"
        Public Const s_AnzahlBiegeWerkzeuge As String = "AnzahlBiegeWerkzeuge"
        Public Const s_AnzahlReihen As String = "AnzahlReihen"
        ''' <summary>
        ''' Each of these names is its own element, so the writer and the reader must use the same
        ''' constant for a value to come back.
        ''' </summary>
        Public Const s_BallastAbhebenEinzel As String = "BallastAbhebenEinzel"
        Public Const s_BallastGleitenEinzel As String = "BallastGleitenEinzel"
        Public Const s_CpWertGlobalH As String = "CpWertGlobalH"
        Public Const s_CpWertGlobalV As String = "CpWertGlobalV"
        Public Const s_Dachneigung_Grad As String = "Dachneigung_Grad"
        Public Const s_Gestell_Material_Kostenpflichtig As String = "Gestell_Material_Kostenpflichtig"
        Public Const s_Gestell_Material_NichtKostenpflichtig As String = "Gestell_Material_NichtKostenpflichtig"
        Public Const s_GsysArt As String = "GsysArt"
        Public Const s_Gsys_Sonneneinfallswinkel_Grad As String = "Gsys_Sonneneinfallswinkel_Grad"
        ''' <summary>
        ''' Four separate elements, one for each compass side; none of them stands in for the
        ''' others.
        ''' </summary>
        Public Const s_HoeheAttikaNord_mm As String = "HoeheAttikaNord_mm"
        Public Const s_HoeheAttikaOst_mm As String = "HoeheAttikaOst_mm"
        Public Const s_HoeheAttikaSued_mm As String = "HoeheAttikaSued_mm"
        Public Const s_HoeheAttikaWest_mm As String = "HoeheAttikaWest_mm"
        Public Const s_Modul As String = "Modul"
        Public Const s_ModultraegerVormontiert As String = "ModultraegerVormontiert"
        Public Const s_OptionErdung As String = "OptionErdung"
        Public Const s_OptionKabelklemmen As String = "OptionKabelklemmen"
        Public Const s_Option_Trapezverlegung_mit_Hochsickensuppen As String = "Option_Trapezverlegung_mit_Hochsickensuppen"
        Public Const s_ReihenTeilung As String = "ReihenTeilung"
        Public Const s_ReihenverbinderGeschraubt As String = "ReihenverbinderGeschraubt"
        ''' <summary>
        ''' This text must stay exactly as written, spelling included, because stored files carry
        ''' it.
        ''' </summary>
        Public Const s_SneelastAmBoden_kN_pro_m2 As String = "SneelastAmBoden_kN_pro_m2"
        Public Const s_SteinGroessePrimaer As String = "SteinGroessePrimaer"
        Public Const s_SteinGroesseSekondaer As String = "SteinGroesseSekondaer"
        Public Const s_Winddruck_kN_pro_m2 As String = "Winddruck_kN_pro_m2"

    End Class

End Namespace
