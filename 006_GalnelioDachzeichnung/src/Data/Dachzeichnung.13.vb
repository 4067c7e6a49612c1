Imports System.Xml.Serialization
Imports Galnelio.Helper.Recht
Imports Galnelio.Interface
Imports Galnelio.Interface.Zeichnung
Imports Galnelio.Sprache
Imports Galnelio.Strangverschaltung
Imports Galnelio.Typ

Namespace Data
  Partial Public Class Dachzeichnung
    Implements IXmlSerializable

#Region "Öffentliche Methoden"

    ''' <summary>
    ''' Liefert die Strangverschaltungsmatrix der Dachzeichnung zurück.
    ''' </summary>
    ''' <returns>StrangverschaltungsMatrix</returns>
    Public Function getStrangverschaltungMatrix() As StrangverschaltungsMatrix
      Dim strangverschaltung As StrangverschaltungsMatrix

      strangverschaltung = New StrangverschaltungsMatrix

      ' With no modules an empty matrix is returned rather than Nothing.
      If ListePVModule Is Nothing Then
        Return strangverschaltung
      End If

      For Each modul As PVModul In ListePVModule
        strangverschaltung.addItem(modul.WRNummer, modul.Wechselrichter, modul.StrangNummerWR, Color.FromArgb(modul.StrangColor))
      Next

      Return strangverschaltung
    End Function

    ''' <summary>
    ''' Gibt die Anzahl der selbsterzeugten Kabel zurück.
    ''' </summary>
    ''' <remarks>Wird für die Kostenberechnung der AC-Errichtung in der Hauptform benötigt.</remarks>
    Public Function getAnzahlBenutzerDefinierteKabel() As Integer
      Dim kabelListe As New List(Of Integer)

      ' A cable ID is counted once even if it appears several times. Three user-defined entries
      ' with IDs 4, 4 and 7 give 2.
      For Each kbl As Kabel In ListeKabelZwischenAnschlussDosenPVModul
        If kabelListe.Contains(kbl.ID) Then
          Continue For
        ElseIf kbl.AnlageArt = enumAnlegeArtDesKabels.Benutzerdefiniert Then
          kabelListe.Add(kbl.ID)
        End If
      Next

      Return kabelListe.Count
    End Function

    ''' <summary>
    ''' Gibt die Anzahl der automatisch erzeugten Kabel zurück.
    ''' </summary>
    ''' <remarks>Wird für die Kostenberechnung der AC-Errichtung in der Hauptform benötigt.</remarks>
    Public Function getAnzahlAutomatischErzeugteKabel() As Integer
      Dim kabelListe As New List(Of Integer)

      For Each kbl As Kabel In ListeKabelZwischenAnschlussDosenPVModul
        If kabelListe.Contains(kbl.ID) Then
          Continue For
        ElseIf kbl.AnlageArt = enumAnlegeArtDesKabels.Automatisch Then
          kabelListe.Add(kbl.ID)
        End If
      Next

      Return kabelListe.Count
    End Function

    Public Function sindAllePoleBeschalten() As Boolean
      ' When wiring is not possible, or there are no boxes, this counts as fully wired.
      If Not Me.IstModulVerschaltungMoeglich() Then
        Return True
      ElseIf ListeAnschlussDosenPVModul Is Nothing Then
        Return True
      Else
        For Each Dose As AnschlussDosePVModul In ListeAnschlussDosenPVModul
          ' One open terminal on any box is enough to return False.
          If Dose.IDK1 = -1 OrElse Dose.IDK2 = -1 Then
            Return False
          End If
        Next
      End If

      Return True
    End Function

    ''' <summary>
    ''' Schaut ob bei einem Verschalteten Modul, der erste und letzte Anschluss verschaltet ist, ob die Anschlüsse dazwischen alle beschalten sind.
    ''' </summary>
    Public Function sindAllePoleAußerAnfangUndEndeBeschalten() As Boolean
      Dim hashAnleg As New Hashtable
      Dim anfangOffen As Boolean
      Dim moeglc As Boolean
      Dim anzlg As List(Of AnschlussDosePVModul)
      Dim anlgPVM As PVModul
      Dim Key As String
      Dim anlgDs As List(Of AnschlussDosePVModul)

      If Not Me.IstModulVerschaltungMoeglich() Then
        Return True
      ElseIf ListeAnschlussDosenPVModul Is Nothing Then
        Return True
      End If

      For Each ANlg As AnschlussDosePVModul In ListeAnschlussDosenPVModul
        anlgPVM = getModulUeberIDAnschlossDose(ANlg.ID)

        ' Boxes with no module carrying their ID are skipped and never cause False.
        If anlgPVM Is Nothing Then
          Continue For
        End If

        ' Boxes are grouped per module position, so each group holds all connector boxes that
        ' belong to one module.
        Key = String.Concat(anlgPVM.X, ";", anlgPVM.Y)
        If hashAnleg.ContainsKey(Key) = True Then
          anzlg = CType(hashAnleg.Item(Key), List(Of AnschlussDosePVModul))
          anzlg.Add(ANlg)
          hashAnleg.Item(Key) = anzlg
        Else
          anzlg = New List(Of AnschlussDosePVModul)
          anzlg.Add(ANlg)
          hashAnleg.Add(Key, anzlg)
        End If
      Next
      ' Within one module at most one box may have an open K1 and at most one an open K2, which
      ' are the chain's start and end. With three boxes, an open K1 on the first and an open K2 on
      ' the last passes. A second open K1 or K2 returns False at once.
      For Each ds As DictionaryEntry In hashAnleg
        anlgDs = CType(ds.Value, List(Of AnschlussDosePVModul))

        anfangOffen = False
        moeglc = False

        For Each anz As AnschlussDosePVModul In anlgDs
          If anz.IDK1 = -1 Then
            If anfangOffen = True Then
              Return False
            Else
              anfangOffen = True
            End If
          End If

          If anz.IDK2 = -1 Then
            If moeglc = True Then
              Return False
            Else
              moeglc = True
            End If
          End If
        Next
      Next

      Return True

    End Function

    Private Function getModulUeberIDAnschlossDose(ByVal p_IDAnschlussDose As Integer) As PVModul

      If ListePVModule Is Nothing Then
        Return Nothing
      Else
        For Each m As PVModul In ListePVModule
          If m.IDAnschlussdose = p_IDAnschlussDose Then
            Return m
          End If
        Next
      End If

      Return Nothing
    End Function

    Public Function istBezeichnungSchonInListe(ByVal p_liste As List(Of BezeichnungWechselrichterUndStrang), ByVal p_NeueBez As BezeichnungWechselrichterUndStrang) As Boolean
      If p_liste Is Nothing OrElse p_NeueBez Is Nothing Then
        Return False
      Else
        For Each b As BezeichnungWechselrichterUndStrang In p_liste
          ' Equality uses the = operator of BezeichnungWechselrichterUndStrang, not reference
          ' identity.
          If b = p_NeueBez Then
            Return True
          End If
        Next
      End If

      Return False

    End Function
    ''' <summary>
    ''' Trennt das Kabel zwischen zwei Module, sodass anschließend dazwischen noch eine Anschlussdose gezeichnet werden kann. 
    ''' </summary>
    ''' <remarks>Nachdem ein in die Zeichnung aufgenommenes Kabel bearbeitet wurde muss vor der Neuerfassung der Kabel (Aufruf der Methode ErzeugeKabel()) folgende 
    ''' Reset-Anweisungen durchgeführt werden.</remarks>
    Public Sub kabelNachAenderungVerschaltungZurueckSetzen(p_AnschlussdosenVollstaendigLoeschen As Boolean)
      ' The cable list is always replaced, whichever mode is chosen.
      m_listeKabelZwischenAnschlussDosenPVModul = New List(Of Kabel)

      ' With True the boxes are discarded completely, so there are no per-box cable IDs left to
      ' clear.
      If p_AnschlussdosenVollstaendigLoeschen Then
        m_listeAnschlussDosenPVModul = New List(Of AnschlussDosePVModul)
        Exit Sub
      End If

      ' Otherwise the boxes stay and only their cable references are cleared to -1.
      For Each Dose As AnschlussDosePVModul In ListeAnschlussDosenPVModul
        Dose.IDKabelK1 = -1
        Dose.IDKabelK2 = -1
      Next
    End Sub

    Public Function isStrangverschaltungGueltig() As Boolean
      Dim gueltig As Boolean

      ' No modules, or an empty list, never counts as valid.
      If ListePVModule Is Nothing OrElse ListePVModule.Count <= 0 Then
        Return False
      Else
        gueltig = True
      End If

      For Each m As PVModul In ListePVModule
        gueltig = m.IstModulVerschalten

        If Not gueltig Then
          ' Exit Function returns the current value, which is False here.
          Exit Function
        End If
      Next

      Return gueltig

    End Function

    ''' <summary>
    ''' Setze die gesamte Strangverschaltung sowie die Kabelverlegung zurück.
    ''' </summary>
    ''' <remarks>
    ''' Muss nach dem Kabelbearbeitungsvorgang ausgeführt werden.
    ''' Nach dieser Methode können keine weiteren Bearbeitungschritte (Bearbeitung von Kabeln) mehr vorgenommen werden (ohne Neueinlesen aus File/ Datenbank)!
    ''' </remarks>
    Public Sub SetzeGesamteStrangVerschaltungZurueck()

      ' With no module list this exits before the cable list is replaced, so existing cables
      ' remain.
      If ListePVModule IsNot Nothing Then
        For Each m As PVModul In ListePVModule
          m.SetzeSpannungsversorgung(-1, -1, Nothing, -1, -1, -1, Richtung.UNBEKANNT)
        Next
      Else
        Exit Sub
      End If

      ListeKabelZwischenAnschlussDosenPVModul = New List(Of Kabel)
    End Sub

    <Obsolete("Funktionsaufruf ist verwirrend. Bitte 'SetzeGesamteStrangVerschaltungZurueck' verwenden.")>
    Public Sub SetzeGesamteVerschaltungZurueck()
      Me.SetzeGesamteStrangVerschaltungZurueck()
    End Sub

    ''' <summary>
    ''' Setzt die Verschaltung eines einzelnen Stranges zurück.
    ''' </summary>
    ''' <remarks>
    ''' 1. Nach dieser Methode müssen die Kabel neu generiert werden (Aufruf der Methoden: KabelnAbgleichen() und  GeneriereKabel).
    ''' 2. Nach dieser Methode können keine weiteren Bearbeitungschritte (Bearbeitung von Kabeln) mehr vorgenommen werden (ohne Neueinlesen aus File/ Datenbank)!
    ''' </remarks>
    Public Sub SetzeEinzelneStrangVerschaltungZurueck(ByVal p_StrangNummerFortlaufend As Integer)

      If ListePVModule Is Nothing Then
        Exit Sub
      End If

      ' Only modules of the given string are reset. The cable list is left as it is, so cables
      ' have to be regenerated afterwards.
      For Each m As PVModul In ListePVModule
        If m.StrangNummerFortlaufend = p_StrangNummerFortlaufend Then
          m.SetzeSpannungsversorgung(-1, -1, Nothing, -1, -1, -1, Richtung.UNBEKANNT)
        End If
      Next
    End Sub

    ''' <summary>
    ''' Gibt, abhängig davon, ob bereits Module verschaltet sind, einen Hinweis zurück.
    ''' </summary>
    Public Function CheckStrangverschaltung() As Boolean
      If ListePVModule Is Nothing Then
        Return False
      End If

      ' An empty module list returns True. Only a missing list, or a module with string number -1,
      ' returns False.
      For Each m As PVModul In ListePVModule
        If m.StrangNummerFortlaufend = -1 Then
          Return False
        End If
      Next

      Return True
    End Function
#End Region

  End Class
End Namespace
