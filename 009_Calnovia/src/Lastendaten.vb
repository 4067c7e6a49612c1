''' <summary>
''' Klasse für Lastendaten 
''' </summary>
''' <remarks></remarks>
Public Class Lastendaten

    ''' <summary>
    ''' Every property here is a plain field and no setter touches another, so HasChangedLoads,
    ''' ChangeCompany and ChangeName have to be set together by the caller.
    ''' </summary>
    Private mEigenlast As Double

    ''' <summary>
    ''' Eigenlast Solarmodul
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Eigenlast() As Double
        Get
            ' Stored as given, with no range check on zero or negative values.
            Return Me.mEigenlast
        End Get
        Set(ByVal value As Double)
            Me.mEigenlast = value
        End Set
    End Property

    'Zeigt Firmaname des Benutzers (wird in Projektdaten gespeichert). Falls eine Last geändert wurde = ""
    '(GG #4.2). Falls eine Last geändert wurde = Firmaname .

    Private mChangeCompany As String

    ''' <summary>
    ''' Wird geändert, falls eine Last geändert wurde = Firmaname
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ChangeCompany() As String
        Get
            Return Me.mChangeCompany
        End Get
        Set(ByVal value As String)
            Me.mChangeCompany = value
        End Set
    End Property

    'Name des Benutzers. Wird bei Projektinitiierung gesetzt

    Private mChangeName As String

    ''' <summary>
    ''' Wird geändert, falls eine Last geändert wurde = Name
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ChangeName() As String
        Get
            Return Me.mChangeName
        End Get
        Set(ByVal value As String)
            Me.mChangeName = value
        End Set
    End Property

    Private mHasChangedLoads As Boolean

    ''' <summary>
    ''' Wird gesetzt, '= True' falls eine Last geändert wurde (GG # 4.2 auch nachträglich).
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property HasChangedLoads() As Boolean
        Get
            Return Me.mHasChangedLoads
        End Get
        Set(ByVal value As Boolean)
            Me.mHasChangedLoads = value
        End Set
    End Property

    ''' <summary>
    ''' The IsDirty flags only record that a value needs recomputing. This class computes nothing
    ''' and never resets them, so the code doing the recalculation has to set them back to False.
    ''' </summary>
    Private mIsDirtySchneelastK As Boolean

    ''' <summary>
    ''' Wird auf '= true' gesetzt, wenn sich GeoDaten.Schneelast oder GeoDaten.GeoMethode ändert
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsDirtySchneelastK As Boolean
        Get
            Return Me.mIsDirtySchneelastK
        End Get
        Set(ByVal value As Boolean)
            Me.mIsDirtySchneelastK = value
        End Set
    End Property

    Private mIsDirtyStaudruckRef As Boolean

    ''' <summary>
    ''' Wird auf '= True' gesetzt, wenn sich GeoDaten.Staudruck=0 oder GeoDaten.GeoMethode ändert
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsDirtyStaudruckRef As Boolean
        Get
            Return Me.mIsDirtyStaudruckRef
        End Get
        Set(ByVal value As Boolean)
            Me.mIsDirtyStaudruckRef = value
        End Set
    End Property

    Private mIsDirtyWindgeschwindigkeit As Boolean

    ''' <summary>
    ''' Wird auf '= True' gesetzt, wenn sich GeoDaten.Windgeschwindigkeit = False oder GeoDaten.GeoMethode ändert
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsDirtyWindgeschwindigkeit As Boolean
        Get
            Return Me.mIsDirtyWindgeschwindigkeit
        End Get
        Set(ByVal value As Boolean)
            Me.mIsDirtyWindgeschwindigkeit = value
        End Set
    End Property

    ' #9.1 Eigenlast muss auch neu berechnet werden, wenn es sich um ein Profilblech h=50 und dem Antik-Ziegel handelt.

    Private mIsDirtyEigenlast As Boolean

    ''' <summary>
    ''' Like the other IsDirty flags, this stays True until a caller clears it.
    ''' </summary>
    Public Property IsDirtyEigenlast As Boolean
        Get
            Return Me.mIsDirtyEigenlast
        End Get
        Set(ByVal value As Boolean)
            Me.mIsDirtyEigenlast = value
        End Set
    End Property

End Class
