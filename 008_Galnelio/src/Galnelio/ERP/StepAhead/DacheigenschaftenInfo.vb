' Defines the roof data that XmlSerializer reads and writes for a project: a root class holding
' counts, type choices, a note and measured values, plus small wrapper classes that put a decimal
' in the element text and its unit in a unit attribute. Each wrapper starts with its own default
' unit, so a value built in code carries that unit unless it is changed. The extended class adds a
' height, and the XmlInclude on the base lets the serializer handle it wherever the base type is
' declared.
Imports System.Xml.Serialization

Namespace Galnelio.ERP.StepAhead

	<Serializable(),  _
	 System.Diagnostics.DebuggerStepThrough(),  _
	 System.ComponentModel.DesignerCategory("code"),  _
	 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.42"),  _
	 XmlType([Namespace]:="http://pvscout.de/ProjektInfoDefineds"),  _
	 XmlInclude(GetType(DacheigenschaftenInfoEx)), XmlRoot([Namespace]:="http://pvscout.de/ProjektInfoDefineds", IsNullable:=false)> _
	Public Class DacheigenschaftenInfo
		
		''' <summary>
		''' Held as a String but typed as XML integer, so the count is carried as text rather than
		''' as a bounded .NET number.
		''' </summary>
		<XmlElement(DataType := "integer")> _
		Public Property AnzahlPVModule() As String
		
		Public Property BlitzschutzTyp() As BlitzschutzTyp
		
		Public Property Dachabmessung_a() As Dachabmessung
			
		Public Property Dachabmessung_b() As Dachabmessung
			
		Public Property Dachabmessung_c() As Dachabmessung
		
		Public Property Dachabmessung_d() As Dachabmessung
		
		Public Property Dachabmessung_e() As Dachabmessung
			
		Public Property Dachflaeche() As Dachflaeche
		
		Public Property Dachausrichtung() As Dachausrichtung
		
		Public Property Dachneigung() As Dachneigung
		
		Public Property Dachart() As Dachart
		
		Public Property Dachkonstruktion() As Dachkonstruktion
		
		Public Property Dacheindeckung() As Dacheindeckung
		
		Public Property Gestellsystemtyp() As Gestellsystemtyp
		
		Public Property Nennleistung() As Decimal
		
		<XmlElement(DataType := "integer")> _
		Public Property Sonneneinfallswinkel_Flachdach() As String
		
		Public Property Dachnotiz() As String
		
		''' <summary>
		''' The DefaultValue matches the initializer, so XmlSerializer leaves the attribute out when
		''' the ID is "0", and reading a document without it leaves "0" in place.
		''' </summary>
		<XmlAttribute(DataType := "integer"), System.ComponentModel.DefaultValue("0")> _
		Public Property DachID() As String  = "0"
		
	End Class

	
	<Serializable(),  _
	 System.Diagnostics.DebuggerStepThrough(),  _
	 System.ComponentModel.DesignerCategory("code"),  _
	 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.42"),  _
	 XmlType([Namespace]:="http://pvscout.de/ProjektInfoDefineds")> _
	Public Class Dachabmessung
		
		''' <summary>
		''' No DefaultValue is given here, so the unit is written out whenever it is not Nothing.
		''' </summary>
		<XmlAttribute()> _
		Public Property unit() As String = "mm"
		
		''' <summary>
		''' The number becomes the element's content, e.g. a 1250 mm edge is written as 1250 with
		''' unit="mm" on an element named after the property.
		''' </summary>
		<XmlText()> _
		Public Property Value() As Decimal
		
	End Class

	
	<Serializable(),  _
	 System.Diagnostics.DebuggerStepThrough(),  _
	 System.ComponentModel.DesignerCategory("code"),  _
	 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.42"),  _
	 XmlType([Namespace]:="http://pvscout.de/ProjektInfoDefineds")> _
	Public Class Dachneigung
		
		''' <summary>
		''' Same shape as Dachabmessung, but a separate type so that angles default to "Grad"
		''' instead of "mm".
		''' </summary>
		<XmlAttribute()> _
		Public Property unit() As String = "Grad"
		
		<XmlText()> _
		Public Property Value() As Decimal
		
	End Class

	
	<Serializable(),  _
	 System.Diagnostics.DebuggerStepThrough(),  _
	 System.ComponentModel.DesignerCategory("code"),  _
	 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.42"),  _
	 XmlType([Namespace]:="http://pvscout.de/ProjektInfoDefineds")> _
	Public Class Dachausrichtung
		
		<XmlAttribute()> _
		Public Property unit() As String = "Grad"
		
		<XmlText()> _
		Public Property Value() As Decimal
		
	End Class

	
	<Serializable(),  _
	 System.Diagnostics.DebuggerStepThrough(),  _
	 System.ComponentModel.DesignerCategory("code"),  _
	 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.42"),  _
	 XmlType([Namespace]:="http://pvscout.de/ProjektInfoDefineds")> _
	Public Class Dachflaeche
		
		<XmlAttribute()> _
		Public Property unit() As String = "m²"
		
		<XmlText()> _
		Public Property Value() As Decimal
		
	End Class

	
	''' <summary>
	''' Adds one element to the base class and is mapped to an XML namespace of its own.
	''' </summary>
	<Serializable(),  _
	 System.Diagnostics.DebuggerStepThrough(),  _
	 System.ComponentModel.DesignerCategory("code"),  _
	 System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.42"),  _
	 XmlType([Namespace]:="http://pvscout.de/ProjektDaten")> _
	Public Class DacheigenschaftenInfoEx
		Inherits DacheigenschaftenInfo
		
		''' <summary>
		''' Reuses Dachabmessung, so the height defaults to millimetres like the edge lengths.
		''' </summary>
		Public Property Dachhoehe() As Dachabmessung
		
	End Class
End Namespace
