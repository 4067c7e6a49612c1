Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class Resourcen
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Ruft die zwischengespeicherte ResourceManager-Instanz ab, die von dieser Klasse verwendet wird.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Galnelio.Lastberechnung.Resourcen", GetType(Resourcen).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Überschreibt die CurrentUICulture-Eigenschaft des aktuellen Threads für alle
        '''  Ressourcenzuordnungen, die diese stark typisierte Ressourcenklasse verwenden.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Flachdach_abgerundet ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property FlachdachAbgerundet() As String
            Get
                Return ResourceManager.GetString("Flachdach_abgerundet", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Flachdach_abgeschrägt ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property FlachdachAbgeschrägt() As String
            Get
                Return ResourceManager.GetString("Flachdach_abgeschrägt", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Flachdach_mit_Attika ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property FlachdachMitAttika() As String
            Get
                Return ResourceManager.GetString("Flachdach_mit_Attika", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Flachdach_scharfkantig ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property FlachdachScharfkantig() As String
            Get
                Return ResourceManager.GetString("Flachdach_scharfkantig", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Pultdach_0Grad ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property Pultdach0Grad() As String
            Get
                Return ResourceManager.GetString("Pultdach_0Grad", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Pultdach_180Grad ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property Pultdach180Grad() As String
            Get
                Return ResourceManager.GetString("Pultdach_180Grad", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Pultdach_90Grad ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property Pultdach90Grad() As String
            Get
                Return ResourceManager.GetString("Pultdach_90Grad", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Satteldach_links_0Grad ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property SatteldachLinks0Grad() As String
            Get
                Return ResourceManager.GetString("Satteldach_links_0Grad", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Satteldach_links_90Grad ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property SatteldachLinks90Grad() As String
            Get
                Return ResourceManager.GetString("Satteldach_links_90Grad", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Satteldach_rechts_0Grad ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property SatteldachRechts0Grad() As String
            Get
                Return ResourceManager.GetString("Satteldach_rechts_0Grad", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Satteldach_rechts_90Grad ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property SatteldachRechts90Grad() As String
            Get
                Return ResourceManager.GetString("Satteldach_rechts_90Grad", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
