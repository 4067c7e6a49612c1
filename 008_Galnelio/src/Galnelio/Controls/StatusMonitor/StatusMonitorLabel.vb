' Adapts a label for status monitors. AutoSize, MaximumSize, TextAlign and Font are redeclared
' with Overloads only to attach designer attributes that hide them from the property grid and
' state their defaults, and each forwards straight to the base property. Objekt holds an
' associated object and, when set, pushes that object's MessageStr into Text.
Imports Galnelio.Interface.Style.Font.StatusMonitor
Imports System.ComponentModel
Imports Galnelio.Forms

Namespace Galnelio.Controls.StatusMonitor
   Public Class StatusMonitorLabel
      Inherits Label


      'Anzeigeverhalten
      <Category("Melvato StatusMonitoren"),
      Browsable(False),
      DefaultValue(GetType(Boolean), "True"),
      Description("AutoSize")>
      Public Overloads Property AutoSize As Boolean
         Get
            Return MyBase.AutoSize
         End Get
         Set(Value As Boolean)
            MyBase.AutoSize = Value
         End Set
      End Property

      ''' <summary>
      ''' As with the other redeclared properties, DefaultValue only tells the designer which value
      ''' needs no serializing. It does not set the property, so the actual starting value still
      ''' comes from the base class.
      ''' </summary>
      <Category("Melvato StatusMonitoren"),
      Browsable(False),
      DefaultValue(GetType(System.Drawing.Size), "125, 500"),
      Description("MaximumSize")>
      Public Overloads Property MaximumSize As System.Drawing.Size
         Get
            Return MyBase.MaximumSize
         End Get
         Set(Value As System.Drawing.Size)
            MyBase.MaximumSize = Value
         End Set
      End Property

      <Category("Melvato StatusMonitoren"),
      Browsable(False),
      DefaultValue(GetType(System.Drawing.ContentAlignment), "TopLeft"),
      Description("Textausrichtung")>
      Public Overloads Property TextAlign As System.Drawing.ContentAlignment
         Get
            Return MyBase.TextAlign
         End Get
         Set(Value As System.Drawing.ContentAlignment)
            MyBase.TextAlign = Value
         End Set
      End Property

      ''' <summary>
      ''' Because these members are redeclared rather than overridden, code holding the control as
      ''' its base Label type reaches the base properties directly and never sees these attributes.
      ''' </summary>
      <Category("Melvato StatusMonitoren"),
      Browsable(False),
      DefaultValue(GetType(System.Drawing.Font), "Arial, 8"),
      Description("Font")>
      Public Overloads Property Font As System.Drawing.Font
         Get
            Return MyBase.Font
         End Get
         Set(Value As System.Drawing.Font)
            MyBase.Font = Value
         End Set
      End Property

      'Inhalt
      Public Overrides Property Text As String
         Get
            Return MyBase.Text
         End Get
         Set(Value As String)
            MyBase.Text = Value
         End Set
      End Property

      ''' <summary>
      ''' May be Nothing, and assigning Nothing keeps whatever text is currently shown.
      ''' </summary>
      Private m_obj As Objekt
      Public Property Objekt As Objekt
         Get
            Return m_obj
         End Get
         Set(Value As Objekt)
            m_obj = Value
            ' Setting a non-Nothing Objekt replaces the shown text with its MessageStr, and later Text changes
            ' are not written back to the object.
            If Value IsNot Nothing Then
               Me.Text = Value.MessageStr.ToString()
            End If
         End Set
      End Property
   End Class
End Namespace
