' Keeps one shared main dialog reference at module level and returns it through an accessor.
#Region " Option Statements "
Option Explicit On
Option Strict On

#End Region


Partial Public Module ModPVscout

#Region " Properties Haupt Dialog"

    Public WithEvents g_dlgMain As FrmMain

#End Region 'Properties Haupt Dialog

    ''' <summary>
    ''' Returns Nothing until g_dlgMain has been assigned.
    ''' </summary>
    Public Function getMainForm() As FrmMain
        Return g_dlgMain
    End Function

End Module
