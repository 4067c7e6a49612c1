' A label for status monitors that shows the Message of an assigned Objekt. Setting the Objekt
' property writes that message into the base Text at once, and setLanguage repeats the same step,
' so a later call refreshes the text from the object still held. The shadowed designer properties
' only pass values through to the base label.
Imports Galnelio.Helper.TypeHelper

Namespace Galnelio.Controls.StatusMonitor
Public Class StatusMonitorLabelLanguage
    Inherits LabelLanguage

#Region "Deklarationen"
    ''' <summary>
    ''' Shared by the Objekt property and setLanguage; while it is Nothing, neither of them touches
    ''' the text.
    ''' </summary>
    Private m_obj As Objekt
#End Region

#Region "Properties"
    ''' <summary>
    ''' Shadows lets these attributes replace the base ones while the value still lives in the base;
    ''' DefaultValue only drives designer reset and serialization, not the runtime value.
    ''' </summary>
    <ComponentModel.DefaultValue(GetType(Boolean), "True"), ComponentModel.Browsable(True), ComponentModel.Description("AutoSize"), ComponentModel.Category("Melvato StatusMonitoren")>
    Public Shadows Property AutoSize As Boolean
        Get
            Return MyBase.AutoSize
        End Get
        Set(value As Boolean)
            MyBase.AutoSize = value
        End Set
    End Property

    <ComponentModel.DefaultValue(GetType(Drawing.Size), "125, 500"), ComponentModel.Description("MaximumSize"), ComponentModel.Browsable(False), ComponentModel.Category("Melvato StatusMonitoren")>
    Public Shadows Property MaximumSize As Drawing.Size
        Get
            Return MyBase.MaximumSize
        End Get
        Set(value As Drawing.Size)
            MyBase.MaximumSize = value
        End Set
    End Property

    <ComponentModel.Category("Melvato StatusMonitoren"), ComponentModel.Description("Textausrichtung"), ComponentModel.DefaultValue(GetType(ContentAlignment), "TopLeft"), ComponentModel.Browsable(False)>
    Public Shadows Property TextAlign As ContentAlignment
        Get
            Return MyBase.TextAlign
        End Get
        Set(ByVal Value As ContentAlignment)
            MyBase.TextAlign = Value
        End Set
    End Property

    <ComponentModel.Category("Melvato StatusMonitoren"), ComponentModel.DefaultValue(GetType(Drawing.Font), "Arial, 8"), ComponentModel.Description("Font"), ComponentModel.Browsable(False)>
    Public Shadows Property Font As Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(value As Drawing.Font)
            MyBase.Font = value
        End Set
    End Property

    Public Overrides Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set(value As String)
            MyBase.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Ausgewählter automatischer Zweig der den StatusMonitor darstellt
    ''' </summary>
    Public Property Objekt As Objekt
        Get
            Return m_obj
        End Get
        Set(value As Objekt)
            m_obj = value
            ' Assigning Nothing clears the object but keeps the last message on screen.
            If Not value Is Nothing Then
                ' Message must not be Nothing, since ToString is called on it directly.
                MyBase.Text = value.Message.ToString()
            End If
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Takes the text from the held object's Message; with no object it leaves the current text
    ''' unchanged.
    ''' </summary>
    Public Overrides Sub setLanguage()

        If Not m_obj Is Nothing Then
            MyBase.Text = m_obj.Message.ToString()
        End If

    End Sub

End Class
End Namespace
