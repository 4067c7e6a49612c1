' Records a list of entries, each made of a WR number, an article number and a string number, and
' answers lookups about them. Adding an entry creates the list on first use and also stores its
' color in StrangFarben, keyed by the entry's composite key. Lookups either scan the list from
' start to end or look up a hashtable by that same key. AnzahlModule is only ever read here, so
' whoever fills it must use keys in the getKey format. When the data is missing or empty, lookups
' return 0, an empty string or White.
Namespace Galnelio.Auslegung
Public Class StrangverschaltungsMatrix

    Private m_Matrix As Hashtable
    Private m_MatrixFarben As Hashtable
    Private m_Items As List(Of StrangverschaltungItem)
    Private m_AnzahlWechselrichter As Integer
    ''' <summary>
    ''' Only reachable through its property; getMaximaleAnzahlStraengeEinesWechselrichter works out
    ''' its answer from Items and never reads this table.
    ''' </summary>
    Private m_MaximaleAnzahlStraengeEinesWechselrichter As Hashtable
    Private m_StrangFarben As Hashtable
    ''' <summary>
    ''' Read by getAnzahlModule, which expects keys from getKey and values that CInt can convert.
    ''' </summary>
    Private m_AnzahlModule As Hashtable

    Private Sub resetMatrixen()

        m_Matrix = Nothing
        m_MatrixFarben = Nothing

    End Sub

    Public Class StrangverschaltungItem

        Public WRNummer As Integer
        Public WRArtikelnummer As String
        Public StrangNummerWR As Integer

        Public Sub New(ByVal p_WRNummer As Integer, ByVal p_WRArtikelnummer As String, ByVal p_StrangNummerWR As Integer)

            WRNummer = -1
            WRArtikelnummer = String.Empty
            StrangNummerWR = -1

            Me.WRNummer = p_WRNummer
            Me.WRArtikelnummer = p_WRArtikelnummer
            Me.StrangNummerWR = p_StrangNummerWR

        End Sub

        ''' <summary>
        ''' Builds the lookup key for both color and module-count tables, e.g. number 2, article
        ''' "A1", string 3 gives "2_A1_3".
        ''' </summary>
        Public Function getKey() As String
            Return String.Join("_", New String() {Me.WRNummer.ToString(), Me.WRArtikelnummer, Me.StrangNummerWR.ToString()})
        End Function

    End Class

    ''' <summary>
    ''' Produces a name_count key, a different shape from getKey, so its result will not match
    ''' entries in StrangFarben or AnzahlModule.
    ''' </summary>
    Public Function erstelleKey(ByVal p_WRname As String, ByVal p_ModuleProString As Integer) As String

        Return p_WRname & "_" & p_ModuleProString.ToString

    End Function

    Public Property Items() As List(Of StrangverschaltungItem)
        Get
            Return m_Items
        End Get
        Set(ByVal value As List(Of StrangverschaltungItem))
            m_Items = value
        End Set
    End Property

    Public Property AnzahlWechselrichter() As Integer
        Get
            Return m_AnzahlWechselrichter
        End Get
        Set(ByVal value As Integer)
            m_AnzahlWechselrichter = value
        End Set
    End Property

    Public Property MaximaleAnzahlStraengeEinesWechselrichter() As Hashtable
        Get
            Return m_MaximaleAnzahlStraengeEinesWechselrichter
        End Get
        Set(ByVal value As Hashtable)
            m_MaximaleAnzahlStraengeEinesWechselrichter = value
        End Set
    End Property

    Public Property StrangFarben() As Hashtable
        Get
            Return m_StrangFarben
        End Get
        Set(ByVal value As Hashtable)
            m_StrangFarben = value
        End Set
    End Property

    Public Property AnzahlModule() As Hashtable
        Get
            Return m_AnzahlModule
        End Get
        Set(ByVal value As Hashtable)
            m_AnzahlModule = value
        End Set
    End Property

    ''' <summary>
    ''' The list accepts duplicate entries, but for a key already in StrangFarben only the first
    ''' color is kept.
    ''' </summary>
    Public Sub addItem(ByVal p_Item As StrangverschaltungItem, ByVal p_col As Color)

        If (Me.Items Is Nothing) Then

            Me.Items = New List(Of StrangverschaltungItem)

        End If

        Me.Items.Add(p_Item)

        Me.addStrangFarbe(p_Item, p_col)

    End Sub

    Public Sub addItem(ByVal p_WRNummer As Integer, ByVal p_WRArtikelnummer As String, ByVal p_StrangNummerWR As Integer, ByVal p_col As Color)

        Me.addItem(New StrangverschaltungItem(p_WRNummer, p_WRArtikelnummer, p_StrangNummerWR), p_col)

    End Sub

    ''' <summary>
    ''' Returns the largest WR number in the list, e.g. entries numbered 1, 3 and 2 give 3. Because
    ''' the running value starts at 0, an empty list or one with only negative numbers also yields
    ''' 0.
    ''' </summary>
    Public Function getMaximaleWechselrichterNummer() As Integer

        Dim anzahl As Integer = 0

        If (Me.Items Is Nothing) Then

            Return anzahl

        End If

        If (Me.Items.Count <= 0) Then

            Return anzahl

        End If

        For Each s As StrangverschaltungItem In Me.Items

            If (s Is Nothing) Then

                Continue For

            End If

            If (anzahl < s.WRNummer) Then

                anzahl = s.WRNummer

            End If

        Next

        Return anzahl

    End Function

    ''' <summary>
    ''' Returns the article number of the first entry whose WR number matches. If no entry matches,
    ''' the result is an empty string.
    ''' </summary>
    Public Function getWechselrichterArtikelNummer(ByVal p_WRNummer As Integer) As String

        Dim WRNummer As String = String.Empty

        If (Me.Items Is Nothing) Then

            Return WRNummer

        End If

        If (Me.Items.Count <= 0) Then

            Return WRNummer

        End If

        For Each s As StrangverschaltungItem In Me.Items

            If (s Is Nothing) Then

                Continue For

            End If

            If (s.WRNummer = p_WRNummer) Then

                WRNummer = s.WRArtikelnummer

                Exit For

            End If

        Next

        Return WRNummer

    End Function

    ''' <summary>
    ''' Finds the highest string number among entries that match both the WR number and the article
    ''' number. For entries (1,"A",1), (1,"A",3) and (2,"A",5), asking for 1 and "A" gives 3.
    ''' </summary>
    Public Function getMaximaleAnzahlStraengeEinesWechselrichter(ByVal p_WRNummer As Integer, ByVal p_WRArtikelnummer As String) As Integer

        Dim anzahlStraenge As Integer = 0

        If (Me.Items Is Nothing) Then

            Return anzahlStraenge

        End If

        If (Me.Items.Count <= 0) Then

            Return anzahlStraenge

        End If

        For Each s As StrangverschaltungItem In Me.Items

            If (s Is Nothing) Then

                Continue For

            End If

            If (s.WRNummer <> p_WRNummer) Then

                Continue For

            End If

            If (s.WRArtikelnummer <> p_WRArtikelnummer) Then

                Continue For

            End If

            ' Skips equal and smaller string numbers, so non-positive string numbers never raise
            ' the result above its starting 0.
            If (anzahlStraenge >= s.StrangNummerWR) Then

                Continue For

            End If

            anzahlStraenge = s.StrangNummerWR

        Next

        Return anzahlStraenge

    End Function

    ''' <summary>
    ''' Looks the count up by the item's composite key. It returns 0 for a null item, a missing or
    ''' empty table, or an absent key.
    ''' </summary>
    Public Function getAnzahlModule(ByVal p_Item As StrangverschaltungItem) As Integer

        Dim anzahl As Integer = 0
        Dim key As String

        If (p_Item Is Nothing) Then

            Return anzahl

        End If

        If (Me.AnzahlModule Is Nothing) Then

            Return anzahl

        End If

        If (Me.AnzahlModule.Count <= 0) Then

            Return anzahl

        End If

        key = p_Item.getKey()

        If (Me.AnzahlModule.ContainsKey(key)) Then

            Return CInt(Me.AnzahlModule(key))

        End If

        Return anzahl

    End Function

    Public Function getAnzahlModule(ByVal p_WRNummer As Integer, ByVal p_WRArtikelnummer As String, ByVal p_StrangNummerWR As Integer) As Integer

        ' The temporary entry exists only to produce the lookup key and is not added to Items.
        Return Me.getAnzahlModule(New StrangverschaltungItem(p_WRNummer, p_WRArtikelnummer, p_StrangNummerWR))

    End Function

    ''' <summary>
    ''' Creates the color table lazily. If a key already has a color, the stored color stays and the
    ''' new one is silently dropped.
    ''' </summary>
    Private Sub addStrangFarbe(ByVal p_Item As StrangverschaltungItem, ByVal p_col As Color)

        Dim key As String

        If (p_Item Is Nothing) Then

            Return

        End If

        If Me.StrangFarben Is Nothing Then
            Me.StrangFarben = New Hashtable
        End If

        key = p_Item.getKey()

        If Not Me.StrangFarben.ContainsKey(key) Then

            Me.StrangFarben.Add(key, p_col)

        End If

    End Sub

    Private Sub addStrangFarbe(ByVal p_WRNummer As Integer, ByVal p_WRArtikelnummer As String, ByVal p_StrangNummerWR As Integer, ByVal p_col As Color)

        Me.addStrangFarbe(New StrangverschaltungItem(p_WRNummer, p_WRArtikelnummer, p_StrangNummerWR), p_col)

    End Sub

    ''' <summary>
    ''' Falls back to White whenever no color can be found for the item's key.
    ''' </summary>
    Public Function getStrangFarbe(ByVal p_Item As StrangverschaltungItem) As Color

        Dim key As String

        If p_Item Is Nothing Then
            Return Color.White
        End If

        If Me.StrangFarben Is Nothing Then
            Return Color.White
        End If

        If Me.StrangFarben.Count <= 0 Then
            Return Color.White
        End If

        key = p_Item.getKey

        If Not Me.StrangFarben.ContainsKey(key) Then
            Return Color.White
        End If

        Dim o As Object = Me.StrangFarben.Item(key)

        ' A null stored value gives the default Color value rather than White. Colors added
        ' through addStrangFarbe are never null, but the table can also be replaced through its
        ' property.
        If o Is Nothing Then
            Return Nothing
        End If

        Return CType(o, Color)

    End Function

    ''' <summary>
    ''' Builds a throwaway entry so the lookup uses the same key format as entries added through
    ''' addItem.
    ''' </summary>
    Public Function getStrangFarbe(ByVal p_WRNummer As Integer, ByVal p_WRArtikelnummer As String, ByVal p_StrangNummerWR As Integer) As Color

        Return Me.getStrangFarbe(New StrangverschaltungItem(p_WRNummer, p_WRArtikelnummer, p_StrangNummerWR))

    End Function

End Class
End Namespace
