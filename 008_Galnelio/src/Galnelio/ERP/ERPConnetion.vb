Namespace Galnelio.ERP
    Public Module ERPConnetion
        Private m_ERPAllowedList As Dictionary(Of String, Partner.ERPPartner) = New Dictionary(Of String, Partner.ERPPartner) From {
            {"Quavitec", Partner.ERPPartner.QuavitecSharp},
            {"sgs", Partner.ERPPartner.StepAhead},
            {"Vellemex", Partner.ERPPartner.Vellemex}
        }
        Private m_Partner As Partner = New Partner()

        Public Enum Parametertyp
            Project
            Order
            guid
            visibility
            Lang
            StammdatenFile
        End Enum

        Public Property Partner As Partner
            Get
                Return m_Partner
            End Get
            Set(value As Partner)
                m_Partner = value
            End Set
        End Property

        ''' <summary>Die ERP-Schnittstelle, mit der das Programm gestartet wurde.</summary>
        Public ReadOnly Property Schnittstelle As Partner
            Get
                Return m_Partner
            End Get
        End Property

        ''' <summary>Wert des Startparameters p_Parameter (ModPVscout.getNamedParameter).</summary>
        Public Function getParameter(ByVal p_Parameter As Parametertyp) As String
            Return getNamedParameter(p_Parameter)
        End Function

        ''' <summary>
        ''' Sets Partner only on an exact, case-sensitive key match. Otherwise the previous Partner
        ''' stays. args must not be Nothing, as ContainsKey throws on a null key.
        ''' </summary>
        Public Function checkERPImportStart(ByVal args As String) As Boolean
            If ERPFaehig() Then
                If m_ERPAllowedList.ContainsKey(args) Then
                    Partner = New Partner(m_ERPAllowedList(args))
                    Return True
                End If
            End If
            Return False
        End Function


        Public Function setVisibilityERPExportButtons() As Boolean
            If ERPFaehig() Then
                ' Detects the partner from the guid parameter while none is set. Only Vellemex and
                ' StepAhead show the buttons.
                If Partner.bem = Partner.ERPPartner.None Then
                    checkERPImportStart(getNamedParameter(Parametertyp.guid))
                End If
                If (Partner.isVellemex()) Then
                    Return True
                ElseIf (Partner.isStepAhead()) Then
                    Return True
                End If
            End If
            Return False
        End Function

        Private m_ERPDatei As String

        ''' <summary>
        ''' Meldet das Programm bei der ERP-Schnittstelle an, deren Kennung (guid) es beim Start bekam,
        ''' wie checkERPImportStart.
        ''' </summary>
        Public Function anmelden(ByVal p_guid As String) As Boolean
            Return checkERPImportStart(p_guid)
        End Function

        ''' <summary>Ist das Programm über eine ERP-Schnittstelle gestartet?</summary>
        Public Function IstAktiv() As Boolean
            Return Partner.bem <> Partner.ERPPartner.None
        End Function

        ''' <summary>Die Datei mit den Auftragsdaten, die die ERP-Schnittstelle übergab.</summary>
        Public Sub setERPDatei(ByVal p_Datei As String)
            m_ERPDatei = p_Datei
        End Sub

        ''' <summary>Übernimmt Auftragsdaten ins Projekt, wie ModPVscout.setOrderDataQuavitecSharp.</summary>
        Public Sub uebernehmeOrderData(ByVal p_OrderData As OrderData)
            ModPVscout.setOrderDataQuavitecSharp(p_OrderData)
        End Sub

        ''' <summary>Übernimmt die Projektdaten einer Vellemex-Datei, wie setProjektdatenVellemex.</summary>
        Public Sub uebernehmeVellemexProjekt(ByVal p_Projekt As Vellemex.Vellemex_Projekt)
            Vellemex.ImExportProjektdaten.setProjektdatenVellemex(p_Projekt)
        End Sub

        ''' <summary>Übernimmt die Projektdaten einer StepAhead-Datei, wie setProjektdatenStepAhead.</summary>
        Public Sub uebernehmeStepAheadProjekt(ByVal p_Projekt As StepAhead.StepAhead_Projekt)
            StepAhead.ImExportProjektdaten.setProjektdatenStepAhead(p_Projekt)
        End Sub
    End Module


End Namespace
