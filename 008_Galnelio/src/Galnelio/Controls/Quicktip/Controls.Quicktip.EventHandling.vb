Namespace Galnelio.Controls.Quicktip

    ''' <summary>
    ''' All events are Shared, so every subscribed handler stays referenced for the life of the
    ''' application until it is removed with RemoveHandler. A form that subscribes is kept alive
    ''' until then.
    ''' </summary>
    Public Class EventHandling


        ''' <summary>
        ''' Event to toogle Quicktip on/off
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <param name="p_resxImgName">image to use</param>
        ''' <remarks></remarks>
        Public Shared Event ToogleQuicktip(ByVal sender As Object, ByVal e As EventArgs, ByVal p_resxImgName As String)
        ''' <summary>
        ''' Event to toogle Quicktip on/off with image and text
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <param name="p_resxImgName">image to use</param>
        ''' <param name="p_resxImgNameAndKey"></param>
        ''' <param name="p_uebersetzen"></param>
        ''' <remarks></remarks>
        Public Shared Event ToogleQuicktipWithImageAndText(ByVal sender As Object, ByVal e As EventArgs, ByVal p_resxImgName As String, ByVal p_resxImgNameAndKey As Boolean, ByVal p_uebersetzen As Boolean)
        ''' <summary>
        ''' Event to hide Quicktip
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Public Shared Event HideQuicktip(ByVal sender As Object, ByVal e As EventArgs)
        ''' <summary>
        ''' Event to show Quicktip
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <param name="p_resxImgName">image to use</param>
        ''' <remarks></remarks>
        Public Shared Event ShowQuicktip(ByVal sender As Object, ByVal e As EventArgs, ByVal p_resxImgName As String)

        Public Shared Sub toogleSub(ByVal sender As Object, ByVal e As EventArgs, ByVal p_resxImgName As String)
            ' RaiseEvent runs the handlers one after another on this thread and returns when they
            ' finish, so the status monitor below is placed against the panel's new state. With no
            ' subscribers nothing is raised, but the placement still runs.
            RaiseEvent ToogleQuicktip(sender, e, p_resxImgName)

            'Auto show position of statusmonitor
            g_dlgMain.setStatusmonitorPostitions()

        End Sub
        ''' <summary>
        ''' If p_uebersetzen is omitted it is True, and it is passed on unchanged to the handlers.
        ''' </summary>
        Public Shared Sub toogleSub(ByVal sender As Object, ByVal e As EventArgs, ByVal p_resxImgName As String, ByVal p_resxImgNameAndKey As Boolean, Optional p_uebersetzen As Boolean = True)
            ' Same order as the other overload: handlers first, then the status monitor is
            ' re-placed.
            RaiseEvent ToogleQuicktipWithImageAndText(sender, e, p_resxImgName, p_resxImgNameAndKey, p_uebersetzen)

            'Auto show position of statusmonitor
            g_dlgMain.setStatusmonitorPostitions()

        End Sub
        Public Shared Sub hideSub(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent HideQuicktip(sender, e)
        End Sub
        Public Shared Sub showSub(ByVal sender As Object, ByVal e As EventArgs, ByVal p_resxImgName As String)

            RaiseEvent ShowQuicktip(sender, e, p_resxImgName)

        End Sub


        ''' <summary>
        ''' Blendet den Quicktip von sender ein (p_anzeigen) oder aus, wie showSub/hideSub; ein
        ''' eingeblendeter Quicktip zeigt kein eigenes Bild.
        ''' </summary>
        Public Shared Sub toogleSub(ByVal sender As Object, ByVal p_anzeigen As Boolean)
            If p_anzeigen Then
                showSub(sender, EventArgs.Empty, String.Empty)
            Else
                hideSub(sender, EventArgs.Empty)
            End If
        End Sub

    End Class

End Namespace
