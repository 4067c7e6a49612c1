' Provides the roof structures as shared instances built once from text keys, together with the
' element name Gruppe, and compares them through Base.Equals via = and <>. Values finds the
' instances by reflection rather than from a hand-written list, so a new shared field of this type
' is picked up without further changes.
Namespace Galnelio.Typ

    ''' <summary>
    ''' Die Tragkonstruktion unter der Dachhaut (Sparren, Pfetten ...).
    ''' </summary>
    Public Class Dachkonstruktion
        Inherits Base

        ''' <summary>Name des XML-Elements, unter dem die Gestellsysteme die Dachkonstruktion schreiben.</summary>
        Public Const Gruppe As String = "Dachkonstruktion"

        Public Shared UNBEKANNT As Dachkonstruktion
        Public Shared SPARRENDACH As Dachkonstruktion
        Public Shared PFETTENDACH As Dachkonstruktion
        Public Shared BETONDACH As Dachkonstruktion
        Public Shared BLECHDACH As Dachkonstruktion
        Public Shared DACHELEMENTE As Dachkonstruktion
        Public Shared DACHKONSTRUKTION_QUERLATTUNG As Dachkonstruktion
        Public Shared DACHKONSTRUKTION_MITTELQUERLATTUNG As Dachkonstruktion

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub

        ''' <summary>
        ''' Each key is "Dachkonstruktion_" plus the field name in lower case with its first letter
        ''' capitalised, which is why the last two keys repeat the word.
        ''' </summary>
        Shared Sub New()
            UNBEKANNT = New Dachkonstruktion("Dachkonstruktion_Unbekannt")
            SPARRENDACH = New Dachkonstruktion("Dachkonstruktion_Sparrendach")
            PFETTENDACH = New Dachkonstruktion("Dachkonstruktion_Pfettendach")
            BETONDACH = New Dachkonstruktion("Dachkonstruktion_Betondach")
            BLECHDACH = New Dachkonstruktion("Dachkonstruktion_Blechdach")
            DACHELEMENTE = New Dachkonstruktion("Dachkonstruktion_Dachelemente")
            DACHKONSTRUKTION_QUERLATTUNG = New Dachkonstruktion("Dachkonstruktion_Dachkonstruktion_querlattung")
            DACHKONSTRUKTION_MITTELQUERLATTUNG = New Dachkonstruktion("Dachkonstruktion_Dachkonstruktion_mittelquerlattung")
        End Sub

        ''' <summary>Alle Dachkonstruktionen (die Shared-Werte dieser Klasse), wie Windlastzone.Values.</summary>
        Public Shared ReadOnly Property Values As Dachkonstruktion()
            Get
                ' Takes every public shared field whose declared type is exactly Dachkonstruktion,
                ' so the String constant Gruppe is left out. Reflection does not promise any order
                ' from GetFields, so callers must not rely on declaration order, and a new array
                ' is built on each call.
                Return GetType(Dachkonstruktion).GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static) _
                    .Where(Function(f) f.FieldType Is GetType(Dachkonstruktion)) _
                    .Select(Function(f) CType(f.GetValue(Nothing), Dachkonstruktion)).ToArray()
            End Get
        End Property

        Public Shared Operator =(ByVal p_objA As Dachkonstruktion, ByVal p_objB As Dachkonstruktion) As Boolean
            Return Base.Equals(p_objA, p_objB)
        End Operator

        Public Shared Operator <>(ByVal p_objA As Dachkonstruktion, ByVal p_objB As Dachkonstruktion) As Boolean
            Return Not Base.Equals(p_objA, p_objB)
        End Operator

    End Class

End Namespace
