' Serves the load calculation's setting strings from the embedded Einstellungen resources through
' one shared ResourceManager. The manager is created on first use, and each property looks up its
' key by name every time it is read.
Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  Zugriff auf die Einstellungs-Zeichenfolgen der Lastberechnung (Einstellungen.resx).
    '''</summary>
    Friend Class Einstellungen

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                ' The manager is created on first access and reused afterwards, so the assembly's
                ' resources are first read when a string is needed.
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    ' The base name must equal the embedded resource's full name, or GetString
                    ' throws MissingManifestResourceException.
                    resourceMan = New Global.System.Resources.ResourceManager("Galnelio.Lastberechnung.Einstellungen", GetType(Einstellungen).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>Meldung, wenn die Dachneigung außerhalb der Tabellen der Pultdachberechnung liegt.</summary>
        Friend Shared ReadOnly Property msg_PultdachBerechnung001() As String
            Get
                ' GetString uses the current UI culture, falls back to the neutral resources, and
                ' returns Nothing for an unknown key.
                Return ResourceManager.GetString("msg_PultdachBerechnung001")
            End Get
        End Property

        '''<summary>Dezimaltrennzeichen der Tabellen der Pultdachberechnung.</summary>
        Friend Shared ReadOnly Property msg_PultachBerechnung002() As String
            Get
                ' The key is matched exactly as spelled here.
                Return ResourceManager.GetString("msg_PultachBerechnung002")
            End Get
        End Property

    End Class

End Namespace
