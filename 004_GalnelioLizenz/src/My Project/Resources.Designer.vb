Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Zugriff auf die Texte in Resources.resx.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager
        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Galnelio.Lizenz.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property lblConsoleHilfe() As String
            Get
                Return ResourceManager.GetString("lblConsoleHilfe", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property lblConsoleSuccess() As String
            Get
                Return ResourceManager.GetString("lblConsoleSuccess", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property lblConsoleFailure() As String
            Get
                Return ResourceManager.GetString("lblConsoleFailure", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property lblExcepSerial() As String
            Get
                Return ResourceManager.GetString("lblExcepSerial", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property lblExcepGeneric() As String
            Get
                Return ResourceManager.GetString("lblExcepGeneric", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
