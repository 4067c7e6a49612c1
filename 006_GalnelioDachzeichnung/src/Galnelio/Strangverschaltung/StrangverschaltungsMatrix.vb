' Records a string wiring layout as a flat list of items, each naming an inverter number, the
' inverter's article number and a string number on that inverter. The items are identified by a
' composite text key, which also keys the per-string colour table and the module-count table.
' addItem appends an item and registers its colour. The query methods scan the list or look the
' key up in these tables. When the key or the data is missing, each query returns a neutral value:
' 0, an empty string or White.
Imports Galnelio.Dachzeichnung
Imports System.Drawing
Imports Galnelio.Interface.Strangverschaltung

Namespace Global.Galnelio.Strangverschaltung

    ''' <summary>
    ''' Items, StrangFarben and AnzahlModule start as Nothing. The add methods create Items and
    ''' StrangFarben on first use. AnzahlModule is only read here, so it must be filled from outside
    ''' through its property.
    ''' </summary>
    Public Class StrangverschaltungsMatrix
        Private m_Matrix As Hashtable
        Private m_MatrixFarben As Hashtable
        Private m_Items As List(Of StrangverschaltungItem)
        Private m_AnzahlWechselrichter As Integer
        Private m_MaximaleAnzahlStraengeEinesWechselrichter As Hashtable
        Private m_StrangFarben As Hashtable
        Private m_AnzahlModule As Hashtable

        ''' <summary>
        ''' Only m_Matrix and m_MatrixFarben are cleared at construction. The item list and the
        ''' hashtables are left as Nothing until they are first written.
        ''' </summary>
        Sub New()
            resetMatrixen()
        End Sub

        ''' <summary>
        ''' Both numbers default to -1 and the article number to an empty string. A Nothing inverter
        ''' therefore gives an item whose article number is empty.
        ''' </summary>
        Public Class StrangverschaltungItem
            Public WRNummer As Integer = -1
            Public WRArtikelnummer As String = String.Empty
            Public StrangNummerWR As Integer = -1

            Sub New(ByVal p_WRNummer As Integer, ByVal p_Wechselrichter As Galnelio.Interface.Strangverschaltung.IWechselrichter, ByVal p_StrangNummerWR As Integer)
                WRNummer = p_WRNummer
                If p_Wechselrichter IsNot Nothing Then
                    WRArtikelnummer = p_Wechselrichter.Artikelnummer
                Else
                    WRArtikelnummer = String.Empty
                End If
                StrangNummerWR = p_StrangNummerWR
            End Sub

            ''' <summary>
            ''' The three parts are joined with no separator. For example, inverter 2 with article
            ''' "ABC" and string 3 gives "2ABC3". Colour and module-count lookups need exactly this
            ''' text, so a changed format would break keys already stored.
            ''' </summary>
            Public Function getKey() As String
                Return String.Join("", {WRNummer.ToString, WRArtikelnummer, StrangNummerWR.ToString})
            End Function
        End Class

        Public Property Items As List(Of StrangverschaltungItem)
            Get
                Return Me.m_Items
            End Get
            Set(value As List(Of StrangverschaltungItem))
                Me.m_Items = value
            End Set
        End Property

        Public Property AnzahlWechselrichter As Integer
            Get
                Return Me.m_AnzahlWechselrichter
            End Get
            Set(value As Integer)
                Me.m_AnzahlWechselrichter = value
            End Set
        End Property

        Public Property MaximaleAnzahlStraengeEinesWechselrichter As Hashtable
            Get
                Return Me.m_MaximaleAnzahlStraengeEinesWechselrichter
            End Get
            Set(value As Hashtable)
                Me.m_MaximaleAnzahlStraengeEinesWechselrichter = value
            End Set
        End Property

        Public Property StrangFarben As Hashtable
            Get
                Return Me.m_StrangFarben
            End Get
            Set(value As Hashtable)
                Me.m_StrangFarben = value
            End Set
        End Property

        Public Property AnzahlModule As Hashtable
            Get
                Return Me.m_AnzahlModule
            End Get
            Set(value As Hashtable)
                Me.m_AnzahlModule = value
            End Set
        End Property

#Region "Methoden"

        ''' <summary>
        ''' The item is always appended, even if an equal key already exists. Its colour is stored
        ''' only when the key is new.
        ''' </summary>
        Public Sub addItem(ByVal p_Item As StrangverschaltungItem, p_col As Color)
            If Me.Items Is Nothing Then
                Me.Items = New List(Of StrangverschaltungItem)
            End If

            Me.Items.Add(p_Item)
            Me.addStrangFarbe(p_Item, p_col)
        End Sub

        ''' <summary>
        ''' This builds the item from the raw values and delegates to the item overload before
        ''' calling merkeWechselrichter.
        ''' </summary>
        Public Sub addItem(ByVal p_WRNummer As Integer, ByVal p_WR As IWechselrichter, ByVal p_StrangNummerWR As Integer, ByVal p_col As Color)
            addItem(New StrangverschaltungItem(p_WRNummer, p_WR, p_StrangNummerWR), p_col)
            merkeWechselrichter(p_WRNummer, p_WR)
        End Sub

        ''' <summary>
        ''' The search starts at 0, so an empty or Nothing list, or items whose numbers are all
        ''' negative (such as the default -1), yield 0. For example, items with inverter numbers 1,
        ''' 3 and 2 yield 3.
        ''' </summary>
        Public Function getMaximaleWechselrichterNummer() As Integer
            getMaximaleWechselrichterNummer = 0
            If Me.Items IsNot Nothing Then
                If Me.Items.Count > 0 Then
                    For Each Item As StrangverschaltungItem In Me.Items
                        If Item IsNot Nothing Then
                            If getMaximaleWechselrichterNummer < Item.WRNummer Then
                                getMaximaleWechselrichterNummer = Item.WRNummer
                            End If
                        End If
                    Next
                End If
            End If
            Return getMaximaleWechselrichterNummer
        End Function

        ''' <summary>
        ''' The list is scanned in insertion order and the loop stops at the first item with the
        ''' requested inverter number. An empty string is returned when no item matches or the list
        ''' is empty.
        ''' </summary>
        Public Function getWechselrichterArtikelNummer(ByVal p_WRNummer As Integer) As String
            getWechselrichterArtikelNummer = String.Empty
            If Me.Items IsNot Nothing Then
                If Me.Items.Count > 0 Then
                    Dim Liste As List(Of String) = New List(Of String)

                    For Each Item As StrangverschaltungItem In Me.Items
                        If Item IsNot Nothing Then
                            If Item.WRNummer = p_WRNummer Then
                                getWechselrichterArtikelNummer = Item.WRArtikelnummer
                                Exit For
                            End If
                        End If
                    Next
                End If
            End If
            Return getWechselrichterArtikelNummer
        End Function

        ''' <summary>
        ''' Only items matching both the inverter number and the article number count. The result is
        ''' the highest string number among them, not a count. For example, strings 1, 3 and 2 for
        ''' inverter 1 give 3, and no match gives 0.
        ''' </summary>
        Public Function getMaximaleAnzahlStraengeEinesWechselrichter(ByVal p_WRNummer As Integer, ByVal p_WRArtikelnummer As String) As Integer
            getMaximaleAnzahlStraengeEinesWechselrichter = 0
            If Me.Items IsNot Nothing Then
                If Me.Items.Count > 0 Then
                    For Each Item As StrangverschaltungItem In Me.Items
                        If Item IsNot Nothing Then
                            If Item.WRNummer = p_WRNummer Then
                                If Item.WRArtikelnummer = p_WRArtikelnummer Then
                                    If getMaximaleAnzahlStraengeEinesWechselrichter < Item.StrangNummerWR Then
                                        getMaximaleAnzahlStraengeEinesWechselrichter = Item.StrangNummerWR
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            End If
            Return getMaximaleAnzahlStraengeEinesWechselrichter
        End Function

        ''' <summary>
        ''' The lookup is by the item's composite key. The stored value is converted with CInt. A
        ''' Nothing item, an empty or missing table, or an absent key all return 0.
        ''' </summary>
        Public Function getAnzahlModule(ByVal p_Item As StrangverschaltungItem) As Integer
            getAnzahlModule = 0

            If p_Item IsNot Nothing Then
                If Me.AnzahlModule IsNot Nothing AndAlso Me.AnzahlModule.Count > 0 Then
                    Dim Key As String = p_Item.getKey
                    If Me.AnzahlModule.ContainsKey(Key) Then
                        Return CInt(Me.AnzahlModule(Key))
                    End If
                End If
            End If
        End Function

        ''' <summary>
        ''' A temporary item is built only to derive the key. Its fields must match those used when
        ''' the count was stored, including the inverter's article number.
        ''' </summary>
        Public Function getAnzahlModule(ByVal p_WRNummer As Integer, ByVal p_WR As IWechselrichter, ByVal p_StrangNummerWR As Integer) As Integer
            getAnzahlModule = Me.getAnzahlModule(New StrangverschaltungItem(p_WRNummer, p_WR, p_StrangNummerWR))
        End Function

        ''' <summary>
        ''' The first colour registered for a key is kept. Later adds with the same key leave it
        ''' unchanged.
        ''' </summary>
        Private Sub addStrangFarbe(ByVal p_Item As StrangverschaltungItem, ByVal p_col As Color)
            If p_Item IsNot Nothing Then
                If Me.StrangFarben Is Nothing Then
                    Me.StrangFarben = New Hashtable
                End If

                Dim Key As String = p_Item.getKey
                If Not Me.StrangFarben.ContainsKey(Key) Then
                    Me.StrangFarben.Add(Key, p_col)
                End If
            End If
        End Sub

        Private Sub addStrangFarbe(ByVal p_WRNummer As Integer, ByVal p_WR As IWechselrichter, ByVal p_StrangNummerWR As Integer, ByVal p_col As Color)
            addStrangFarbe(New StrangverschaltungItem(p_WRNummer, p_WR, p_StrangNummerWR), p_col)
        End Sub

        ''' <summary>
        ''' White is the fallback when the item is Nothing, no colours are stored, or the key is
        ''' absent.
        ''' </summary>
        Public Function getStrangFarbe(ByVal p_Item As StrangverschaltungItem) As Color
            getStrangFarbe = Color.White

            If p_Item IsNot Nothing Then
                If Me.StrangFarben IsNot Nothing Then
                    If Me.StrangFarben.Count > 0 Then
                        Dim ObjColor As Object = Nothing
                        Dim Key As String = p_Item.getKey

                        If Me.StrangFarben.ContainsKey(Key) Then
                            ObjColor = Me.StrangFarben(Key)

                            If ObjColor IsNot Nothing Then
                                Return CType(ObjColor, Color)
                            Else
                                Return Nothing
                            End If
                        End If
                    End If
                End If
            End If
        End Function

        ''' <summary>
        ''' Like the module-count overload, this rebuilds the key from the raw values, so the
        ''' inverter's article number must match the one used when adding.
        ''' </summary>
        Public Function getStrangFarbe(ByVal p_WRNummer As Integer, ByVal p_WR As IWechselrichter, ByVal p_StrangNummerWR As Integer) As Color
            Return getStrangFarbe(New StrangverschaltungItem(p_WRNummer, p_WR, p_StrangNummerWR))
        End Function

        Private Sub resetMatrixen()
            Me.m_Matrix = Nothing
            Me.m_MatrixFarben = Nothing
        End Sub

        ''' <summary>
        ''' This key uses a different format from getKey, with an underscore separator. For example,
        ''' "WR1" and 12 give "WR1_12".
        ''' </summary>
        Public Function erstelleKey(ByVal p_WRname As String, ByVal p_ModuleProString As Integer) As String
            Return p_WRname & "_" & p_ModuleProString.ToString
        End Function

#End Region

    End Class

End Namespace
