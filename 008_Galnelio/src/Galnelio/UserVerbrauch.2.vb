' Turns a load profile into chart data for this control. setLastgangChart picks the profile: for a
' dynamik Lastgang it builds one from the profile and year dropdowns, and otherwise it uses the
' stored m_Lastgang. It then passes that profile, the annual total and the view mode to
' fillLastgangChart. starteFillChartLastgang scales the readings and condenses them into points,
' using 500-reading blocks in the year view and the picked day's readings otherwise. It then hands
' the points to createFillChartLastgang and fits the day picker's range to them.
' buildYearDataTable and buildDayDataTable turn parallel date, time and value arrays into
' DataTables.
Imports Galnelio
Imports Galnelio.Controls
Imports Galnelio.Berechnung
Imports Galnelio.Berechnung.Elektrik.ModAllgemein
Imports Galnelio.Berechnung.Elektrik.Lastprofil.ModLastprofil
Imports ReportPrintingFramework
Imports Infragistics.Win.UltraWinChart
Imports System.Windows.Forms
Imports System.Drawing

Namespace Galnelio
	
	Partial Public Class UserVerbrauch
		Inherits Galnelio.UserControl
		Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable
		
	#Region "Declarations"
	
		Friend WithEvents panLastStandard As Galnelio.Controls.Panel
		Friend WithEvents panDiagramm As Galnelio.Controls.Panel
		Friend WithEvents panDiagrammLastgang As Galnelio.Controls.Panel
		Friend WithEvents panImportierteLast As Galnelio.Controls.Panel
		Friend WithEvents labLastgangTyp As Galnelio.Controls.LabelLanguage
		Friend WithEvents comboLastgangJahr As Galnelio.Controls.ComboBoxLanguage
		Friend WithEvents labLastgangJahr As Galnelio.Controls.LabelLanguage
		Friend WithEvents comboLastprofile As Galnelio.Controls.ComboBoxLanguage
		Friend WithEvents labLastprofile As Galnelio.Controls.LabelLanguage
		Friend WithEvents comboVorlageJahr As Galnelio.Controls.ComboBoxLanguage
		Friend WithEvents labVorlageJahr As Galnelio.Controls.LabelLanguage
		''' <summary>
		''' Supplies the annual total that setLastgangChart passes on with the chosen Lastgang.
		''' </summary>
		Friend WithEvents tbGesamtverbauchJahr As Galnelio.Controls.TextBoxDescValueUnitLanguage
		Friend WithEvents tbImportLastprofil As Galnelio.Controls.TextBoxDescValueUnitLanguage
		Friend WithEvents buDurchsuchenImport As Galnelio.Controls.ButtonLanguage
		Friend WithEvents btnJahresuebersicht As Galnelio.Controls.ButtonLanguage
		Friend WithEvents panLastgangDatum As Galnelio.Controls.Panel
		Friend WithEvents lab_LabelY As Galnelio.Controls.Label
		Friend WithEvents btnHelp_Vorlage_Lastgang As Galnelio.Controls.ButtonLanguage
		Friend WithEvents btnHelp_Lastprofil As Galnelio.Controls.ButtonLanguage
	
	#End Region 'Declarations
	
	#Region "Methods"
		
		''' <summary>
		''' Maps a LastgangTyp name to 0, 1 or 2 in the order normal, dynamik, materiell. Any other
		''' string falls through the Select and returns the Integer default 0, the same as normal.
		''' </summary>
		Private Function returnIndex(p_LastgangTyp As String) As Integer
			
			Select Case p_LastgangTyp
				Case LastgangTyp.normal.ToString
					Return 0
				Case LastgangTyp.dynamik.ToString
					Return 1
				Case LastgangTyp.materiell.ToString
					Return 2
			End Select
		End Function
		
		Private Sub setLastgangChart(p_Year As Boolean)
			
			Dim lastgang As Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data
			
			lastgang = Nothing
			
			' The profile combo's item is read as an integer and cast to Profil, and the year
			' combo's item is passed as text. Every other case, including no Lastgang at all, uses
			' m_Lastgang.
			If Not Me.REF.Gesamtanlage.Lastgang Is Nothing AndAlso LastgangTyp.dynamik.ToString = Me.REF.Gesamtanlage.Lastgang.Typ Then
				'Lastgang aus Dropdown
				lastgang = DirectCast(getLastprofil(CType(CInt(Me.comboLastprofile.SelectedItem), Galnelio.Berechnung.Elektrik.Lastprofil.Profil), CStr(Me.comboVorlageJahr.SelectedItem)), Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data)
			Else
				lastgang = m_Lastgang
			End If
			
			fillLastgangChart(lastgang, Me.tbGesamtverbauchJahr.getValueAsDouble(0), p_Year)
			
		End Sub
		
		Private Function buildYearDataTable(ByVal p_DateList() As DateTime, ByVal p_TimeList() As DateTime, ByVal p_ValueList() As Double) As DataTable
			
			Dim count As Integer
			Dim _Datatable As DataTable
			Dim _dateString As String
			Dim _suffix As String
			Dim _valueList As List(Of Object)
			Dim _valueArray() As Object
			
			_Datatable = New DataTable
			_valueList = New List(Of Object)
			_dateString = String.Empty
			_suffix = String.Empty
			
			' Builds a one-row table with one Double column per value, so p_DateList and
			' p_TimeList need at least as many entries as p_ValueList. Each date entry supplies
			' the day and each time entry the clock time.
			For count = 0 To p_ValueList.Length - 1
				Dim _lookupdate, _date As DateTime
				
				_suffix = String.Empty
				
				_lookupdate = New DateTime(p_DateList(count).Year, p_DateList(count).Month, p_DateList(count).Day, p_TimeList(count).Hour, p_TimeList(count).Minute, p_TimeList(count).Second)
				_date = _lookupdate
				
				_dateString = _date.ToShortDateString
				
				' A second value on the same date gets the column name with "_" appended, because
				' DataTable column names must be unique. Values enter the row in the same order as
				' the columns.
				If _Datatable.Columns.Contains(_dateString) Then
					_suffix = "_"
				End If
				
				_Datatable.Columns.Add(_dateString & _suffix, GetType(Double))
				
				_valueList.Add(CObj(p_ValueList(count)))
			Next
			
			_valueArray = _valueList.ToArray
			_Datatable.Rows.Add(_valueArray)
			
			Return _Datatable
		End Function
		
		Private Function buildDayDataTable(ByVal p_DateList() As DateTime, ByVal p_TimeList() As DateTime, ByVal p_ValueList() As Double) As DataTable
			
			Dim _date As String
			Dim count As Integer
			
			Dim sorted_dict As SortedDictionary(Of DateTime, c_date)
			Dim _Datatable As DataTable
			
			_Datatable = New DataTable
			_date = String.Empty
			
			' SortedDictionary orders the entries by time and throws ArgumentException when two
			' entries share a time, so p_TimeList must not repeat.
			sorted_dict = New SortedDictionary(Of DateTime, c_date)
			For count = 0 To p_ValueList.Length - 1
				sorted_dict.Add(p_TimeList(count), New c_date(p_DateList(count), p_TimeList(count), p_ValueList(count)))
			Next
			
			'Add Columns - ProfileTime
			Dim cnt As Integer = 0
			Dim pair As KeyValuePair(Of DateTime, c_date)
			
			Dim dict As SortedDictionary(Of DateTime, c_date).Enumerator
			Dim _LookupDate As DateTime
			Dim _dateTimeAsDateTime As DateTime
			
			Try
				dict = sorted_dict.GetEnumerator
				While dict.MoveNext
					pair = dict.Current
					_dateTimeAsDateTime = New DateTime(pair.Value.m_date.Year, pair.Value.m_date.Month, pair.Value.m_date.Day, pair.Value.m_time.Hour, pair.Value.m_time.Minute, pair.Value.m_time.Second)
					_LookupDate = _dateTimeAsDateTime
					
					_date = _LookupDate.ToShortTimeString
					
					' Each entry adds a DateTime column named by its short time and a Double
					' column "Spalte" plus a running number, then a row of two items; a two-item
					' row fills only the table's first two columns.
					_Datatable.Columns.Add(_date, GetType(DateTime))
					_Datatable.Columns.Add("Spalte" & CStr(cnt), GetType(Double))
					
					_Datatable.Rows.Add(New Object() {_date, pair.Value.m_value})
					
					cnt = cnt + 1
				End While
			Finally
				' Disposes the enumerator even when adding a column or row throws.
				dict.Dispose()
			End Try
			
			Return _Datatable
		End Function
		
		''' <summary>
		''' Befüllt den Lastgang-Chart.
		''' </summary>
		Private Sub starteFillChartLastgang(ByVal p_selLastgang As Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data, p_GesamtJahresverbauch_kWh As Double, p_Year As Boolean)
			
			Dim count As Integer
			Dim _dateList As List(Of DateTime)
			Dim _dateArray() As DateTime
			Dim mod500 As Integer
			Dim _timeList As List(Of DateTime)
			Dim _timeArray() As DateTime
			Dim sum As Decimal
			Dim _valueListDouble As List(Of Double)
			Dim _valueArrayDouble() As Double
			Dim i As Integer
			
			' The panel stays disabled while points are built and is enabled at the end only if at
			' least one point was produced.
			Me.panLastgangDatum.Enabled = False
			
			_dateArray = Nothing
			_dateList = New List(Of DateTime)
			_timeArray = Nothing
			_timeList = New List(Of DateTime)
			_valueArrayDouble = Nothing
			_valueListDouble = New List(Of Double)
			
			' The year view closes a block every 500 readings. The day view uses a step of 1, so
			' every index except 0 closes a block.
			mod500 = CInt(IIf(p_Year, 500, 1))
			sum = 0
			count = 0
			
			If Not p_selLastgang Is Nothing AndAlso Not p_selLastgang.Daten Is Nothing Then
				
				' Scaling applies only for a positive annual total; otherwise the raw values are
				' charted.
				If p_GesamtJahresverbauch_kWh > 0 Then
					p_selLastgang = DirectCast(p_selLastgang.skalieren(p_GesamtJahresverbauch_kWh), Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data)
				End If
				
				'Einführen der Werte in den Chart
				For i = 0 To p_selLastgang.Daten.Length - 1
					If Not p_selLastgang.Daten(i) Is Nothing Then
						' Null readings are skipped, and the day view sums only readings whose
						' Datum equals the picker's Value. A sum carries over until an included
						' reading reaches a block boundary.
						If p_Year OrElse p_selLastgang.Daten(i).Datum = Me.dtpLastgangTag.Value Then
							
							sum = CDec(sum + p_selLastgang.Daten(i).Wert)
							count += 1
							
							If (i Mod mod500 = 0 AndAlso i <> 0) OrElse i = p_selLastgang.Daten.Length - 1 Then
								
								' Blocks shorter than 500 readings are kept only at the last
								' reading; others are dropped.
								If count >= 500 OrElse mod500 = 1 OrElse i = p_selLastgang.Daten.Length - 1 Then
									' Every kept point becomes 500 times its block's average. With
									' 8760 readings and no nulls, the block closed at index 500
									' holds 501 readings and is scaled by 500/501. The following
									' blocks of exactly 500 stay as summed, and the last block,
									' 8501 to 8759, holds 259 readings and becomes 500 × sum/259.
									' A single reading in the day view becomes 500 × its value.
									If count <> 500 Then
										sum = 500 * (sum / count)
									End If
									
									' Each point takes the date and time of the last reading in
									' its block.
									_timeList.Add(p_selLastgang.Daten(i).Zeit)
									_dateList.Add(p_selLastgang.Daten(i).Datum)
									_valueListDouble.Add(CDbl(sum))
								End If
								
								sum = 0
								count = 0
							End If
						End If
					End If
				Next
			End If
			
			_timeArray = _timeList.ToArray
			_dateArray = _dateList.ToArray
			_valueArrayDouble = _valueListDouble.ToArray
			
			If createFillChartLastgang(_dateArray, _timeArray, _valueArrayDouble, p_GesamtJahresverbauch_kWh, p_Year) Then
				If _dateList.Count > 0 Then
					If p_Year Then
						' DateTimePicker throws when MinDate would exceed MaxDate. If the current
						' MaxDate already reaches the first date, MinDate moves first; otherwise
						' MaxDate moves first.
						If Me.dtpLastgangTag.MaxDate >= _dateList(0) Then
							Me.dtpLastgangTag.MinDate = _dateList(0)
							Me.dtpLastgangTag.MaxDate = _dateList(_dateList.Count - 1)
						Else
							Me.dtpLastgangTag.MaxDate = _dateList(_dateList.Count - 1)
							Me.dtpLastgangTag.MinDate = _dateList(0)
						End If
						
						' Detaches the handler so that moving the picker to the first date does
						' not run dtpLastgangTag_ValueChanged. This only happens in the year view,
						' after createFillChartLastgang returns True.
						RemoveHandler Me.dtpLastgangTag.ValueChanged, AddressOf Me.dtpLastgangTag_ValueChanged
						Me.dtpLastgangTag.Value = _dateList(0)
						AddHandler Me.dtpLastgangTag.ValueChanged, AddressOf Me.dtpLastgangTag_ValueChanged
					End If
				End If
			End If
			
			If _timeArray.Length > 0 Then
				Me.panLastgangDatum.Enabled = True
			End If
			
		End Sub
		
	#End Region 'Methods
		
	End Class
	
End Namespace
