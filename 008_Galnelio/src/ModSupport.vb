' Adds menu items from an optional extension DLL to a tool strip. addSupportMenue checks that the
' file exists, loads the assembly, builds a fixed type by reflection with this program's paths as
' arguments, and appends that object's MenueEintrag items. c_strNameDerDLL must name the DLL
' before any call.
Imports System.Reflection
Imports Galnelio.StandortListe

Module ModSupport

    Public c_strNameDerDLL = ""

    Private Function getAssemblyDerErweiterung() As Assembly
        Return Assembly.LoadFile(getSupportDLLPfadUndDateiname)
    End Function
    Private Function getSupportDLLPfadUndDateiname() As String
        Return Application.StartupPath & ".\PasswortEingabeErzwingen\" & CStr(c_strNameDerDLL)
    End Function
    Public Function isSupportDLLvorhanden() As Boolean
        Return IO.File.Exists(getSupportDLLPfadUndDateiname)
    End Function
    Public Function addSupportMenue(ByVal p_MenuStrip) As Boolean
        If p_MenuStrip Is Nothing Then Return False
        If isSupportDLLvorhanden() Then
            ' Wichtig: Referenz zur neuen Klasse als OBJEKT
            ' Hintergrund: Das Programm startet sonst NICHT, wenn die Referenz auf die Erweiterung fehlt.
            Dim m_instance As Object
            Try
                Dim ass As Assembly = getAssemblyDerErweiterung()

                Dim qualifiedTypeName As String = "PasswortEingabeErzwingen.cFuerPasswortEingabeErzwingen"
                Dim forceManipulationShieldServer As Boolean = True
                ' The arguments follow the order of the extension's constructor: this assembly's
                ' GUID attribute value, then the project, database, user-data and site paths.
                Dim argumente As Object() = {"", Assembly.GetExecutingAssembly.GetCustomAttributes(GetType(System.Runtime.InteropServices.GuidAttribute), True)(0).Value, "", getPfadProjekte, getPfadDatabase, getPfadAnwenderDaten, PfadStandorteInklSlash}
                ' The Boolean fills the ignoreCase parameter of CreateInstance, so the type name
                ' is matched without regard to case.
                m_instance = ass.CreateInstance(qualifiedTypeName, forceManipulationShieldServer, BindingFlags.CreateInstance, Nothing, argumente, Nothing, Nothing)

                If m_instance IsNot Nothing Then
                    CType(p_MenuStrip, ToolStrip).Items.AddRange(m_instance.MenueEintrag)
                    Return True
                End If
                Return False
            Catch ex As Exception
                Console.WriteLine("Fehler beim Laden des Menüpunktes zur Anmeldung am Support-Server" & ex.Message & ex.StackTrace)
                Return False
            End Try
        End If
        Return False
    End Function

End Module
