' Adapts one family of mounting systems to the base mounting-system class. The active system
' object is either built by erzeugeIGestellsystem from a system kind plus module, load, slope,
' hook, rail and fastening data, or handed over as a finished object. Most queries read it through
' IGestellSys, which creates a default horizontal insertion system when none is set. The chosen
' rail is kept separately, and a flag decides whether Modultraeger returns it or the database
' standard rail. Parts lists are found by roof ID in a hashtable or list and filled into a shared
' bill from the drawing's own mounting system.
Option Strict On

Imports Galnelio.Interface.Gestellsystem
Imports PVscout.Typ
Imports PVscout.Artikel
Imports PVscout.Auslegung
Imports PVscout.Dachzeichnung
Imports welvinex.Typ
Imports PVscout.Gestellsystem.welvinex
Imports welvinex.Artikel
Imports PVscout.Statik
Imports System.Xml
Namespace PVscout.BaseGestellsystem
Public Class welvinex
    Inherits PVscout.Dachzeichnung.BaseGestellsystem
    Implements ICloneable
#Region "Properties"
    ''' <summary>
    ''' Returns the user control's Type rather than an instance, so the caller decides when to
    ''' create it.
    ''' </summary>
    Public Overrides ReadOnly Property TypeGestellsystemGUI As System.Type
        Get
            Return GetType(UserGestellsystemWelvinex)
        End Get
    End Property
#End Region


#Region "Serialization"
    ''' <summary>
    ''' Consumes this element and its child elements without storing any value; an empty element is
    ''' consumed in a single call.
    ''' </summary>
    Public Overrides Sub ReadXml(ByVal reader As System.Xml.XmlReader)
        Try
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Exit Sub
            End If


            Dim currentelementname As String = reader.LocalName

            reader.ReadStartElement(currentelementname)
            ' Child elements are consumed one at a time. ReadElementString accepts only text
            ' content, so a child holding nested elements raises an exception, which the Catch
            ' below absorbs, and reading stops at that point.
            While Not ((reader.LocalName = currentelementname) And (reader.NodeType = XmlNodeType.EndElement))
                If reader.NodeType = XmlNodeType.Element Then
                    Dim elementname As String = reader.LocalName
                    If reader.IsEmptyElement Then
                        reader.Read()
                    Else
                        reader.ReadElementString()
                    End If
                Else
                    ' Text, whitespace and comments are stepped over. If the stream ends before
                    ' the closing tag, the method returns without calling ReadEndElement.
                    If Not reader.Read() Then Exit Sub
                End If
            End While

            reader.ReadEndElement()
        Catch ex As Exception

        End Try
    End Sub

    Public Overrides Sub WriteXml(ByVal writer As XmlWriter)

    End Sub

#End Region

#Region "Equals"

    ''' <summary>
    ''' Delegates to the shared overload, so both forms give the same answer.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return Equals(Me, obj)
    End Function
    ''' <summary>
    ''' The same reference, including two Nothing values, is equal. Otherwise both objects must be
    ''' non-Nothing and of exactly the same runtime type. For two welvinex objects only the wrapped
    ''' system objects are compared; for example, two fresh instances with no system built both hold
    ''' Nothing and are equal.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal objA As Object, ByVal objB As Object) As Boolean
        If objA Is objB Then
            Return True
        End If
        If objA IsNot Nothing Then
            If Not objB Is Nothing Then
                If objA.GetType Is objB.GetType Then
                    If TypeOf (objA) Is welvinex Then
                        Dim A As welvinex = DirectCast(objA, welvinex)
                        Dim B As welvinex = DirectCast(objB, welvinex)
                        Return Object.Equals(A.IGestellsystem, B.IGestellsystem)
                    End If
                    ' Reached only when the shared method is called directly with two objects of
                    ' one type that is not welvinex; they count as equal regardless of content.
                    Return True
                End If
                Return False
            End If
            Return False
        End If
        Return False

    End Function

    ''' <summary>
    ''' Every instance returns the same constant, so objects that Equals treats as equal always
    ''' share a hash code, whatever system they wrap.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return 4711
    End Function

#End Region

#Region "Property"
    ''' <summary>
    ''' Rail remembered from the detailed erzeugeIGestellsystem call. It is only read while
    ''' m_ModultraegerGesetzt is True, which that overload sets and the single-argument overload
    ''' clears.
    ''' </summary>
    Private m_ModultraegerSchiene As Global.welvinex.Typ.Schienentyp
    Private m_ModultraegerGesetzt As Boolean = False
    ''' <summary>
    ''' ist als Standarprofil SewafixEinlegeSystemHorizontal eingestellt.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overloads ReadOnly Property IGestellSys As PVscout.Gestellsystem.welvinex.BasisGestellWelvinex
        Get
            ' Lazy default: reading this property on an instance with no system creates a
            ' SewafixEinlegeSystemHorizontal and stores it in m_IGestellsystem. The cast below
            ' throws if a system of another type was passed to the single-argument
            ' erzeugeIGestellsystem.
            If Me.IGestellsystem Is Nothing Then
                Me.m_IGestellsystem = New PVscout.Gestellsystem.welvinex.SewafixEinlegeSystemHorizontal()
            End If
            Return DirectCast(Me.IGestellsystem, PVscout.Gestellsystem.welvinex.BasisGestellWelvinex)
        End Get
    End Property
    Public ReadOnly Property Dachhaken As Global.welvinex.Artikel.Haken
        Get
            ' Goes through IGestellSys, so it can also trigger the default system; the cast
            ' requires the fastening item to be a Haken.
            Return DirectCast(Me.IGestellSys.Befestigungsmittel, Global.welvinex.Artikel.Haken)
        End Get
    End Property

    Public ReadOnly Property Modultraeger As Global.welvinex.Typ.Schienentyp
        Get
            ' Returns the rail passed to erzeugeIGestellsystem, otherwise the standard rail key.
            If m_ModultraegerGesetzt Then Return m_ModultraegerSchiene
            ' When no rail was set, the standard rail is looked up from the database on every
            ' read; the result is not cached.
            Dim modtraeger As Global.welvinex.Typ.Schienentyp = CType(ModDatenbankWelvinex.getDatabase_WelvinexSchienentyp("Sewafix_Standardschiene"), Global.welvinex.Typ.Schienentyp)
            Return modtraeger
        End Get
    End Property

    Public ReadOnly Property Befestigungsart As Global.welvinex.Typ.Befestigungsart
        Get
            Return DirectCast(Me.IGestellSys.BefestigungsArt, Global.welvinex.Typ.Befestigungsart)
        End Get
    End Property
    Public ReadOnly Property Sonneneinfallswinkel As Integer
        Get
            ' Fetched on each access from a module-level function that receives nothing from this
            ' instance.
            Dim Sonneneinfall As Integer = ModPVscout.getSonnenEinfallsWinkel_grad
            Return Sonneneinfall
        End Get
    End Property
#End Region

#Region "erzeugeIGestellsystem"
    Public Overloads Sub erzeugeIGestellsystem(ByVal p_Art As Galnelio.Typ.Gestellsystem, ByVal p_modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_m2 As Decimal, ByVal p_Neigung_Grad As Decimal, ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, ByVal p_TrapezAktiv As Boolean, ByVal p_Befestigungsmittel As Global.welvinex.Artikel.Haken, ByVal p_ModultraegerSchiene As Global.welvinex.Typ.Schienentyp, ByVal p_Sonneneinfallswinkel As Integer, ByVal p_Befestigungsart As Global.welvinex.Typ.Befestigungsart)
        Dim iGestellsystem As Galnelio.Interface.Gestellsystem.IGestellsystem

        iGestellsystem = Nothing
        ' ZweilagigesKlemmsystem maps to the vertical system and Einlegesystem to the horizontal
        ' one. Any other kind leaves the system Nothing, after which IGestellSys falls back to the
        ' horizontal default.
        If p_Art = Galnelio.Typ.Gestellsystem.ZweilagigesKlemmsystem Then
            iGestellsystem = New PVscout.Gestellsystem.welvinex.WasefixEinlegeSystemVertikal(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, p_Befestigungsart, p_ModultraegerSchiene, p_TrapezAktiv)
        ElseIf p_Art = Galnelio.Typ.Gestellsystem.Einlegesystem Then
            iGestellsystem = New PVscout.Gestellsystem.welvinex.SewafixEinlegeSystemHorizontal(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, p_Befestigungsart, p_ModultraegerSchiene, p_TrapezAktiv)
        End If

        ' The rail and the flag are stored even when no system was built, so Modultraeger then
        ' returns p_ModultraegerSchiene.
        Me.m_ModultraegerSchiene = p_ModultraegerSchiene
        Me.m_ModultraegerGesetzt = True
        Me.m_IGestellsystem = iGestellsystem
    End Sub
    Public Overloads Sub erzeugeIGestellsystem(ByVal p_iGSys As Galnelio.Interface.Gestellsystem.IGestellsystem)
        Dim iGestellsystem As Galnelio.Interface.Gestellsystem.IGestellsystem

        iGestellsystem = p_iGSys

        ' Clearing the flag makes Modultraeger fall back to the database standard rail for a
        ' system handed in from outside.
        Me.m_ModultraegerGesetzt = False
        Me.m_IGestellsystem = iGestellsystem
    End Sub
    Public Overloads Function Clone() As Object Implements ICloneable.Clone
        Dim mySerializedObject As Object
        Return mySerializedObject
    End Function

#End Region

#Region "Stueckliste"
    ''' <summary>
    ''' berechnet die Stückliste für angegebenes Dach und Feld aus den angegebenen Daten.
    ''' </summary>
    ''' <param name="r_DachDaten">
    ''' Hashtable mit den Daten der Dächer
    ''' </param>
    ''' <param name="p_kombinationsListe">
    ''' DataList für Verwaltung und Speicherung der Kombinations-Datensätze
    ''' </param>
    ''' <param name="p_DachID">
    ''' DachID des zu berechnenden Dachs
    ''' </param>
    ''' <param name="p_FeldID">
    ''' FeldID des zu berechnenden Felds
    ''' </param>
    ''' <param name="r_bill">
    ''' Stückliste, welche für alles verwendet werden soll
    ''' </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function berechneStueckliste(ByRef r_DachDaten As System.Collections.Hashtable, ByVal p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials
        ' A missing hashtable, or a roof ID with no entry, returns r_bill untouched, which may
        ' still be Nothing. The key is a boxed Integer, so entries stored under another numeric
        ' type such as Long are not found. An entry that is not a Dachzeichnung makes the
        ' DirectCast throw.
        Dim r_DachData As Galnelio.Dachzeichnung.Data.Dachzeichnung = Nothing

        If r_DachDaten IsNot Nothing Then
            If r_DachDaten.ContainsKey(p_DachID) Then
                r_DachData = DirectCast(r_DachDaten.Item(p_DachID), Galnelio.Dachzeichnung.Data.Dachzeichnung)
            End If
        End If
        If r_DachData Is Nothing Then Return r_bill

        ' The private overload takes r_bill ByVal, so a bill it creates is only returned and is
        ' not written back into the caller's variable.
        Return berechneStueckliste(r_DachData, p_FeldID, r_bill)
    End Function

    Public Overrides Function berechneStueckliste(ByRef r_DachDaten As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials
    End Function
    Public Overrides Function berechneStueckliste(ByRef r_DachDaten As System.Collections.Generic.IList(Of Galnelio.Dachzeichnung.Data.Dachzeichnung), ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials
        Dim DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung
        Dim findetID As Galnelio.Dachzeichnung.Data.Dachzeichnung

        If Not r_DachDaten Is Nothing Then
            DatenDachzeichnung = Nothing
        Else
            Return r_bill
        End If

        ' Linear search; if several drawings share an ID, the first one in list order is used.
        For Each findetID In r_DachDaten
            If findetID.ID = p_DachID Then
                DatenDachzeichnung = findetID
                Exit For
            End If
        Next

        If DatenDachzeichnung Is Nothing Then Return r_bill

        Return berechneStueckliste(DatenDachzeichnung, p_FeldID, r_bill)
    End Function
    ''' <summary>
    ''' berechnet Liste der verbauten Stückliste für angegebenes Dach und Feld
    ''' </summary>
    ''' <param name="r_DatenDachzeichnung">in diesem Datenobjekt befindet sich die Unterkonstruktion über die Property 'Gestellsystem' sowie das gewählte PVModul über die Property 'PVModul'</param>
    ''' <param name="p_FeldID">FeldID des zu berechnenden Felds</param>
    ''' <param name="r_bill">Stückliste, welche für alles verwendet werden soll</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Overloads Function berechneStueckliste(ByVal r_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung, _
                                                    ByVal p_FeldID As Integer, _
                                                    ByVal r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials
        ' Creates a fresh bill when none is passed, so this overload never returns Nothing.
        If r_bill Is Nothing Then
            r_bill = New Galnelio.Stueckliste.BillOfMaterials()
        End If

        Dim daRechenbarDasModul As Galnelio.Artikel.PVModul = Nothing

        ' TypeOf is False for Nothing, so a drawing without a module also returns the bill
        ' unchanged.
        If TypeOf (r_DatenDachzeichnung.PVModul) Is Galnelio.Artikel.PVModul Then
            daRechenbarDasModul = DirectCast(r_DatenDachzeichnung.PVModul, Galnelio.Artikel.PVModul)
        Else
            Return r_bill
        End If

        ' The guard checks this instance's system, but the parts come from the drawing's own
        ' Gestellsystem, which must implement IGestellsystem. Each returned item must be a
        ' concrete BillOfMaterialsItem, or the cast throws. Items are appended to the passed bill,
        ' so calls for several fields can add up into one list.
        If Not Me.m_IGestellsystem Is Nothing Then
            Dim alleArtikelDerListe As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem) = DirectCast(r_DatenDachzeichnung.Gestellsystem, Galnelio.Interface.Gestellsystem.IGestellsystem).getStueckliste(r_DatenDachzeichnung)

            For Each billOfMaterialsItem As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem In alleArtikelDerListe
                r_bill.addItem(DirectCast(billOfMaterialsItem, Galnelio.Stueckliste.BillOfMaterialsItem))
            Next
        End If
        Return r_bill
    End Function

    Public Overrides Sub berechneUndSetzeStatik()
    End Sub
#End Region

#Region "Restgleichungen"
    Public Overrides ReadOnly Property GestellsystemName() As String
        Get
            Dim s As String
            ' Uses IGestellsystem directly, so unlike IGestellSys it does not create the default.
            ' For example, with a horizontal system the result is the literal key, then "<BR>",
            ' then the translated Gestellsystemname1 text. With no system, or a system of another
            ' type, the result is the literal key alone.
            If Me.IGestellsystem Is Nothing Then Return "MainScreen.Gestellsystem"

            s = "MainScreen.Gestellsystem"
            If TypeOf (Me.IGestellsystem) Is SewafixEinlegeSystemHorizontal Then
                s = s & "<BR>" & Galnelio.Sprache.Sprache.getText("Gestellsysteme.Basisgestell.Welvinex.Gestellsystemname1")
            ElseIf TypeOf (Me.IGestellsystem) Is WasefixEinlegeSystemVertikal Then
                s = s & "<BR>" & Galnelio.Sprache.Sprache.getText("Gestellsysteme.Basisgestell.Welvinex.Gestellsystemname2")
            End If

            Return s
        End Get
    End Property

    Public Overrides Function getAbstandPVModuleHorizontal_mm(ByVal p_istHochkant As Boolean, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Single

    End Function
    Public Overrides Function getAbstandPVModuleVertikal_mm(ByVal p_istHochkant As Boolean, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Single

    End Function

    Public Overrides Function getErrorTextKeyNeigung() As String

    End Function
    ''' <summary>
    ''' für die Illu der UC
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function getIllu() As System.Drawing.Bitmap

    End Function

    Public Overrides Function getMaxDachNeigung_Grad() As Integer

    End Function

    Public Overrides Function getMaximalzuUberspringendeSparrenOderPfetten(ByVal p_gesamtRafter As Integer, ByVal p_SchrittWeiteDurchSpannweite As Integer, ByVal p_index As Integer, ByVal p_anzHakenProRafter As Integer, ByVal p_anzRest As Integer, ByVal p_zuvielRafter As Integer, ByVal p_restNoetigeRafter As Integer) As Integer

    End Function

    Public Overrides Function getMinDachNeigung_Grad(Optional ByVal p_schwelle As Integer = 0) As Integer

    End Function

    Public Overrides Function istAufstaenderung() As Boolean
        Return False
    End Function
    Public Function istAufstaenderungOstWest() As Boolean
        Return False
    End Function

    Public Overrides Function istBefestiungAufDachEindeckung() As Boolean
        ' Reaching Dachhaken goes through IGestellSys, so a fresh instance gets the default system
        ' first. Contains is ordinal and case-sensitive, so "Direkt" does not match; any of the
        ' three substrings anywhere in the article number gives True.
        If Me.Dachhaken.Artikelnummer.Contains("direkt") Then
            Return True
        End If
        If Me.Dachhaken.Artikelnummer.Contains("direct") Then
            Return True
        End If
        If Me.Dachhaken.Artikelnummer.Contains("Gewächshaushaken") Then
            Return True
        End If

        Return False
    End Function

    Public Overrides Function istDachkonstruktionFuerStatikWichtig() As Boolean

    End Function

    Public Overrides Function istEinlagig() As Boolean
        Return False
    End Function

    Public Overrides Function istEinlege() As Boolean
        ' Through the lazy default, a fresh instance reports True here and False from
        ' istZweilagig.
        If TypeOf (Me.IGestellSys) Is SewafixEinlegeSystemHorizontal Then
            Return True
        End If
        Return False
    End Function

    Public Overrides Function istHochkantMontageZulaessig() As Boolean

    End Function
    Public Overrides Function istIndach() As Boolean
        Return False
    End Function
    Public Overrides Function istQuerMontageZulaessig() As Boolean

    End Function

    Public Overrides Function istZweilagig() As Boolean
        ' True only for the vertical system that erzeugeIGestellsystem builds for
        ' ZweilagigesKlemmsystem, or for such an object handed in directly.
        If TypeOf (Me.IGestellSys) Is WasefixEinlegeSystemVertikal Then
            Return True
        End If
        Return False
    End Function

    Public Overrides Sub vereinheitlicheDachhackenVerteilung(ByVal p_roofElement As Galnelio.Dachzeichnung.RoofElemente)

    End Sub
#End Region

    Public Sub New()
        ' Passes the name of the enum member, as produced by ToString, to the string constructor,
        ' which forwards it to the base class.
        Me.New(PVscout.Gestellsystem.Hersteller.welvinex.ToString())
    End Sub

    Public Sub New(ByVal p_GestellsystemHersteller As String)
        MyBase.New(p_GestellsystemHersteller)
    End Sub

End Class
End Namespace
