' Fenrimex-specific rack system built on the shared roof-drawing base class. The constructors
' chain to the base, erzeugeIGestellsystem stores a supplied Galnelio rack-system interface in the
' inherited field m_IGestellsystem, and istAufstaenderungOstWest later classifies that stored
' object by its runtime type. Call erzeugeIGestellsystem first, because the east-west check reads
' only that field. The bill-of-materials overloads, the static calculation and the XML hooks
' produce nothing, and the remaining overrides return the default value of their return type.
Namespace PVscout.BaseGestellsystem
Public Class Fenrimex
    Inherits PVscout.Dachzeichnung.BaseGestellsystem
    Implements ICloneable

    Public Sub New()
        ' The parameterless constructor names the manufacturer by converting the Fenrimex member
        ' of the Hersteller enumeration with ToString, then forwards that string to the second
        ' constructor.
        Me.New(PVscout.Gestellsystem.Hersteller.Fenrimex.ToString())
    End Sub

    Public Sub New(ByVal p_GestellsystemHersteller As String)
        MyBase.New()
    End Sub


    Public Overrides ReadOnly Property TypeGestellsystemGUI() As System.Type
        Get
            ' Returns the Type of the settings user control, not an instance of it, so no control
            ' is created here.
            Return GetType(UserGestellsystemFenrimex)
        End Get
    End Property

    Public Sub erzeugeIGestellsystem(ByVal p_iGSys As Galnelio.Interface.Gestellsystem.IGestellsystem)

        Dim isteinstellbarUnterkonstruktion As Galnelio.Interface.Gestellsystem.IGestellsystem
        isteinstellbarUnterkonstruktion = p_iGSys
        ' The interface is stored exactly as given, since the local holds the same reference with
        ' the same declared type, so no conversion happens before the cast below.
        m_IGestellsystem = isteinstellbarUnterkonstruktion

        Dim unterkonstrukt As Gestellsystem.Fenrimex.BasisGestell
        ' DirectCast throws InvalidCastException unless the argument is a Fenrimex.BasisGestell
        ' or derives from it. Because the field is assigned first, it keeps the new value even
        ' when this throws. A Nothing argument passes the cast without error.
        unterkonstrukt = DirectCast(m_IGestellsystem, Gestellsystem.Fenrimex.BasisGestell)

    End Sub

    Public Function istAufstaenderungOstWest() As Boolean
        ' TypeOf also matches subclasses of SunfixAero or SunfixAeroDuo, and it yields False when
        ' the field is Nothing. Because Or does not short-circuit, both tests always run. For
        ' example, a stored SunfixAeroDuo fails the first test, passes the second and returns
        ' True.
        If TypeOf m_IGestellsystem Is Gestellsystem.Fenrimex.SunfixAero Or TypeOf m_IGestellsystem Is Gestellsystem.Fenrimex.SunfixAeroDuo Then
            Return True
        End If
        Return False
    End Function


    Public Overrides Function berechneStueckliste(
                                        ByRef r_DachDaten As Galnelio.Dachzeichnung.Data.Dachzeichnung,
                                        ByVal p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList,
                                        ByVal p_DachID As Integer,
                                        ByVal p_FeldID As Integer,
                                        ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials

        ' Returns Nothing and leaves r_bill as the caller passed it. The two overloads below do
        ' the same for a list of drawings and for a Hashtable.
        Dim bill As Galnelio.Stueckliste.BillOfMaterials = Nothing
        Return bill

    End Function

    Public Overrides Function berechneStueckliste(
                                        ByRef r_DachDaten As IList(Of Galnelio.Dachzeichnung.Data.Dachzeichnung),
                                        ByVal p_DachID As Integer,
                                        ByVal p_FeldID As Integer,
                                        ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials

        Dim bill As Galnelio.Stueckliste.BillOfMaterials = Nothing
        Return bill

    End Function

    Public Overrides Function berechneStueckliste(ByRef r_DachDaten As Hashtable,
                                                  ByVal p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList,
                                                  ByVal p_DachID As Integer,
                                                  ByVal p_FeldID As Integer,
                                                  ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials

        Dim bill As Galnelio.Stueckliste.BillOfMaterials = Nothing
        Return bill

    End Function

    ''' <summary>
    ''' The body is empty, so no static values are computed or set.
    ''' </summary>
    Public Overrides Sub berechneUndSetzeStatik()
    End Sub

    Public Overrides ReadOnly Property GestellsystemName() As String
        Get
            ' No name string is returned to callers.
            Return Nothing
        End Get
    End Property

    Public Overrides Function getAbstandPVModuleHorizontal_mm(ByVal p_istHochkant As Boolean, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Single
        ' Return Nothing in a Single function yields 0, so the horizontal and vertical gaps both
        ' come back as 0 mm whatever the orientation or module.
        Return Nothing
    End Function

    Public Overrides Function getAbstandPVModuleVertikal_mm(ByVal p_istHochkant As Boolean, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Single
        Return Nothing
    End Function


    Public Overrides Function getErrorTextKeyNeigung() As String
        Return Nothing
    End Function

    Public Overrides Function getIllu() As Bitmap
        Return Nothing
    End Function

    Public Overrides Function getMaxDachNeigung_Grad() As Integer
        ' Nothing converts to 0 here, as it does in the other Integer functions, and to False in
        ' every Boolean function below.
        Return Nothing
    End Function

    Public Overrides Function getMaximalzuUberspringendeSparrenOderPfetten(ByVal p_gesamtRafter As Integer, ByVal p_SchrittWeiteDurchSpannweite As Integer, ByVal p_index As Integer, ByVal p_anzHakenProRafter As Integer, ByVal p_anzRest As Integer, ByVal p_zuvielRafter As Integer, ByVal p_restNoetigeRafter As Integer) As Integer
        Return Nothing
    End Function

    Public Overrides Function getMinDachNeigung_Grad(Optional ByVal p_schwelle As Integer = 0) As Integer
        Return Nothing
    End Function

    Public Overrides Function istAufstaenderung() As Boolean
        Return Nothing
    End Function

    Public Overrides Function istBefestiungAufDachEindeckung() As Boolean
        Return Nothing
    End Function

    Public Overrides Function istDachkonstruktionFuerStatikWichtig() As Boolean
        Return Nothing
    End Function

    Public Overrides Function istEinlagig() As Boolean
        Return Nothing
    End Function

    Public Overrides Function istEinlege() As Boolean
        Return Nothing
    End Function

    Public Overrides Function istHochkantMontageZulaessig() As Boolean
        Return Nothing
    End Function

    Public Overrides Function istIndach() As Boolean
        Return Nothing
    End Function

    Public Overrides Function istQuerMontageZulaessig() As Boolean
        Return Nothing
    End Function

    Public Overrides Function istZweilagig() As Boolean
        Return Nothing
    End Function

    ''' <summary>
    ''' Both XML hooks have empty bodies, so neither one reads from reader nor writes to writer.
    ''' </summary>
    Public Overrides Sub ReadXml(ByVal reader As System.Xml.XmlReader)
    End Sub

    Public Overrides Sub vereinheitlicheDachhackenVerteilung(ByVal p_roofElement As Galnelio.Dachzeichnung.RoofElemente)
    End Sub

    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
    End Sub

    Public Function Clone() As Object Implements System.ICloneable.Clone
        ' Returns Nothing rather than a copy of this object.
        Return Nothing
    End Function
End Class
End Namespace
