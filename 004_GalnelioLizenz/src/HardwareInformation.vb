' Holds three hardware identifiers, for the processor, the motherboard and a hard disk, as
' read-only string properties. Callers obtain an instance through the shared factory method rather
' than setting any values themselves.
Imports System.Management
Imports Galnelio.Serialisation.Serialisierung

''' <summary>
''' Diese Klasse sammelt die Hardwareinformationen über die 
''' Komponenten Festplatte, CPU und Motherboard
''' </summary>
Public Class HardwareInformation

#Region "Member"
    ''' <summary>
    ''' Each identifier is kept in a private field behind a ReadOnly property, so only code inside
    ''' this class can assign it.
    ''' </summary>
    Private m_HardwareId1Prozessor As String
#End Region

#Region "Konstruktor"
    Public Sub New()
    End Sub
#End Region

#Region "Properties"
    Public ReadOnly Property HardwareId1Prozessor As String
        Get
            Return m_HardwareId1Prozessor
        End Get
    End Property

    Private m_HardwareId2Motherboard As String
    Public ReadOnly Property HardwareId2Motherboard As String
        Get
            Return m_HardwareId2Motherboard
        End Get
    End Property

    Private m_HardwareId3Fetsplatte As String
    Public ReadOnly Property HardwareId3Fetsplatte As String
        Get
            Return m_HardwareId3Fetsplatte
        End Get
    End Property
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Shared factory that builds a new instance on every call, so callers never share one object
    ''' between calls.
    ''' </summary>
    Public Shared Function GetMyHardwareInformation() As HardwareInformation
        Dim myHardwareInformation As New HardwareInformation()
        Return myHardwareInformation
    End Function

#End Region

End Class
