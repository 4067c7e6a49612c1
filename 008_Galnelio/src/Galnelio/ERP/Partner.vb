' Records which ERP partner applies, fixed when the object is constructed, and answers partner
' checks from that single value. The Ist properties simply forward to the matching is functions.
Namespace Galnelio.ERP
Public Class Partner
    ''' <summary>
    ''' Assigned only in the constructors and exposed read-only through bem, so it never changes
    ''' after construction.
    ''' </summary>
    Private m_Partner As ERPPartner
    Enum ERPPartner
        None = 0
        QuavitecSharp = 1
        StepAhead = 2
        Vellemex = 3
    End Enum

    Public ReadOnly Property bem As ERPPartner
        Get
            Return m_Partner
        End Get
    End Property
    Public Sub New(ByVal p_Partner As ERPPartner)
        m_Partner = ERPPartner.None
        m_Partner = p_Partner
    End Sub
    ''' <summary>
    ''' Every branch of the environment switch assigns None, so this constructor yields None in
    ''' Release, Development and any other environment.
    ''' </summary>
    Public Sub New()
        Select Case lizenz.capabilities.environment

            Case lizenz.capabilities.EnvironmentENUM.Release
                m_Partner = ERPPartner.None


            Case lizenz.capabilities.EnvironmentENUM.Development
                m_Partner = ERPPartner.None
            Case Else
                m_Partner = ERPPartner.None
        End Select
    End Sub
    ''' <summary>
    ''' At most one of the three checks is true; with None all return false.
    ''' </summary>
    Public Function isQuavitecSharp() As Boolean
        Return m_Partner = ERPPartner.QuavitecSharp
    End Function

    Public Function isVellemex() As Boolean
        Return m_Partner = ERPPartner.Vellemex
    End Function

    Public Function isStepAhead() As Boolean
        Return m_Partner = ERPPartner.StepAhead
    End Function

    ''' <summary>Die Schnittstelle liefert OrderData (QuavitecSharp).</summary>
    Public ReadOnly Property IstOrderData As Boolean
        Get
            Return isQuavitecSharp()
        End Get
    End Property

    ''' <summary>
    ''' Same result as isVellemex.
    ''' </summary>
    Public ReadOnly Property IstVellemex As Boolean
        Get
            Return isVellemex()
        End Get
    End Property

    ''' <summary>
    ''' Same result as isStepAhead.
    ''' </summary>
    Public ReadOnly Property IstStepAhead As Boolean
        Get
            Return isStepAhead()
        End Get
    End Property
End Class
End Namespace
