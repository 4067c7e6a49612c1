' Copies property values between two objects of the same runtime type by reflection, and gathers
' article lists from many catalogue sources into one list. CopySpezial2 copies the immediate base
' type's properties and, unless told otherwise, the object's own. CopySpezial walks the whole
' inheritance chain recursively, base levels first, and logs failures through NewMessageEventArgs
' and fireEvent. In both, strings are duplicated and other reference values are replaced by what
' their parameterless Add or add returns. Values whose declared type is not a class are assigned
' as they are, and null source values leave the destination untouched. getArtikelFuerAngebotsdaten
' fetches every source before appending the non-null ones in a fixed order.
Imports System.Data.SqlClient
Imports Galnelio.Interface
Imports Galnelio.Auslegung.PVAnlage

Partial Public Module ModPVscout

    'weitere Entwicklungsschnittstellen
    Public Sub CopySpezial2(ByRef p_objSource As Object, ByRef p_objDestination As Object, onlyBaseClass As Boolean)

        ' Both parameters are ByRef, so a null source also sets the caller's destination variable
        ' to Nothing. A null destination is left as is because there is nothing to write into.
        If p_objSource Is Nothing = True Then
            p_objDestination = Nothing
            Exit Sub
        End If
        If p_objDestination Is Nothing = True Then
            Exit Sub
        End If

        ' The exact runtime types must match. A derived and a base instance, or two sibling types,
        ' are silently not copied at all.
        If p_objSource.GetType.Equals(p_objDestination.GetType) = False Then
            Exit Sub
        End If

        ' This Try covers only the base-type pass and its Catch is empty. Any exception there,
        ' including the NotImplementedException for an array property, ends that pass without
        ' notice, and execution continues below.
        Try

            ' DeclaredOnly on BaseType limits this pass to properties declared directly on the
            ' immediate base type, so properties from further up the chain are never copied by
            ' this method.
            For Each p_PropertyInfo As System.Reflection.PropertyInfo In p_objSource.GetType().BaseType.GetProperties(System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.DeclaredOnly Or System.Reflection.BindingFlags.Public)

                ' SetValue cannot write read-only properties, so they are skipped instead of
                ' throwing.
                If p_PropertyInfo.CanWrite = False Then Continue For

                ' The throw lands in the empty Catch, so every base property after an array-typed
                ' one is left uncopied.
                If p_PropertyInfo.PropertyType.IsArray = True Then
                    Throw New NotImplementedException
                End If

                Dim child As Object = p_objSource.GetType.BaseType.GetProperty(p_PropertyInfo.Name, System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.DeclaredOnly Or System.Reflection.BindingFlags.Public).GetValue(p_objSource, Nothing)

                ' A null source value is not copied, so the destination keeps whatever it already
                ' had for that property.
                If child Is Nothing = True Then Continue For

                ' IsClass tests the declared property type, not the value. Interface-typed and
                ' structure properties therefore take the Else branch and are assigned directly,
                ' so an interface-typed reference ends up shared by both objects.
                If p_PropertyInfo.PropertyType.IsClass = True Then

                    Dim hasAdd As Boolean = False
                    ' Strings get a fresh instance via String.Copy instead of the source's
                    ' reference.
                    If child.GetType Is GetType(String) Then
                        p_PropertyInfo.SetValue(p_objDestination, String.Copy(CStr(child)), Nothing)
                        hasAdd = True
                    End If

                    If hasAdd = False Then
                        ' For other reference values, the first public method named Add or add
                        ' that takes no parameters decides the copy: its return value becomes the
                        ' destination value. If no such method exists, the property is not written
                        ' at all.
                        For Each p_MethodInfo As System.Reflection.MethodInfo In child.GetType.GetMethods

                            If p_MethodInfo.Name = "Add" And p_MethodInfo.GetParameters.Length = 0 Then
                                ' This is a late-bound call. VB resolves late-bound names without
                                ' regard to case, so this branch and the lowercase one below reach
                                ' the same member.
                                p_PropertyInfo.SetValue(p_objDestination, child.Add(), Nothing)
                                hasAdd = True
                                Exit For
                            End If

                            If p_MethodInfo.Name = "add" And p_MethodInfo.GetParameters.Length = 0 Then
                                p_PropertyInfo.SetValue(p_objDestination, child.add(), Nothing)
                                hasAdd = True
                                Exit For
                            End If

                        Next
                    End If
                    ' Class-typed properties never reach the direct assignment below, whether or
                    ' not an Add was found.
                    Continue For

                Else

                    ' Value types are stored by value, so later changes to the source's value do
                    ' not affect the destination.
                    p_PropertyInfo.SetValue(p_objDestination, child, Nothing)

                End If

            Next

        Catch ex As Exception

        End Try

        ' With onlyBaseClass set, the properties declared on the runtime type itself are left
        ' alone.
        If onlyBaseClass = True Then
            Exit Sub
        End If

        ' This second pass covers properties declared on the runtime type itself. It runs outside
        ' any Try, so an array property or a failing SetValue or Add propagates to the caller
        ' after the base pass has already written its values.
        For Each p_PropertyInfo As System.Reflection.PropertyInfo In p_objSource.GetType.GetProperties(System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.DeclaredOnly Or System.Reflection.BindingFlags.Public)

            If p_PropertyInfo.CanWrite = False Then Continue For

            If p_PropertyInfo.PropertyType.IsArray = True Then
                Throw New NotImplementedException
            End If

            Dim p_ObjAttrVal As Object = p_objSource.GetType.GetProperty(p_PropertyInfo.Name, System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public).GetValue(p_objSource, Nothing)

            If p_ObjAttrVal Is Nothing = True Then
                Continue For
            End If

            ' A declared type that is not a class (value type, structure or interface) is assigned
            ' as it is.
            If p_PropertyInfo.PropertyType.IsClass = False Then

                'Attribut einfaches
                p_PropertyInfo.SetValue(p_objDestination, p_ObjAttrVal, Nothing)
                Continue For

            End If

            Dim neueKlasseOderAttribut As Boolean = False
            If p_ObjAttrVal.GetType Is GetType(String) = True Then
                p_PropertyInfo.SetValue(p_objDestination, String.Copy(CStr(p_ObjAttrVal)), Nothing)
                neueKlasseOderAttribut = True
            End If

            If neueKlasseOderAttribut = False Then

                ' The Add/add rule is the same as in the base pass. Without a parameterless Add,
                ' the destination's property stays untouched.
                For Each p_MethodInfo As System.Reflection.MethodInfo In p_ObjAttrVal.GetType.GetMethods

                    If p_MethodInfo.Name = "Add" And p_MethodInfo.GetParameters.Length = 0 Then
                        'neue Klasse wurde initialisiert oder Dictionary
                        p_PropertyInfo.SetValue(p_objDestination, p_ObjAttrVal.Add(), Nothing)
                        neueKlasseOderAttribut = True
                        Exit For
                    End If

                    If p_MethodInfo.Name = "add" And p_MethodInfo.GetParameters.Length = 0 Then
                        p_PropertyInfo.SetValue(p_objDestination, p_ObjAttrVal.add(), Nothing)
                        neueKlasseOderAttribut = True
                        Exit For
                    End If

                Next

            End If

        Next

    End Sub

    ''' <summary>
    ''' p_type names the inheritance level being copied and starts at the runtime type when omitted.
    ''' Each call first recurses to its base type, so levels are copied from the root down; for C
    ''' inheriting B, Object's, then B's, then C's declared properties. p_onlyBaseClass skips only
    ''' the runtime type's own level, so every ancestor is still copied, not just the immediate base
    ''' as in CopySpezial2.
    ''' </summary>
    Public Sub CopySpezial(ByRef p_objSource As Object, ByRef p_objDestination As Object, p_onlyBaseClass As Boolean, Optional p_type As Type = Nothing)
        ' These guards repeat on every recursive call with the same two objects. Because the
        ' parameter is ByRef, a null source clears the caller's variable.
        If p_objSource Is Nothing = True Then
            p_objDestination = Nothing
            Exit Sub
        End If
        If p_objDestination Is Nothing = True Then
            Exit Sub
        End If

        If p_objSource.GetType.Equals(p_objDestination.GetType) = False Then
            Exit Sub
        End If

        ' Only the outermost call starts with Nothing here; each recursive call passes a base type
        ' explicitly.
        If p_type Is Nothing = True Then
            p_type = p_objSource.GetType()
        End If

        ' Object's BaseType is Nothing, which ends the recursion.
        If p_type.BaseType Is Nothing = False Then
            CopySpezial(p_objSource, p_objDestination, p_onlyBaseClass, p_type.BaseType)
        End If

        ' This check comes after the recursion, so all ancestor levels are already copied when the
        ' runtime type's own level is skipped.
        If p_onlyBaseClass = True AndAlso p_type.Equals(p_objSource.GetType()) Then
            Exit Sub
        End If

        ' Each level has its own Try. A failure while copying a base level is caught and logged in
        ' that call, and the derived levels still run once it returns.
        Try

            ' DeclaredOnly restricts this pass to members declared at exactly this level;
            ' inherited ones are handled by the recursive calls for the base types.
            For Each p_PropertyInfo As System.Reflection.PropertyInfo In p_type.GetProperties(System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.DeclaredOnly Or System.Reflection.BindingFlags.Public)

                If p_PropertyInfo.CanWrite = False Then Continue For

                ' The Catch below logs this, and the remaining properties of this level are
                ' skipped.
                If p_PropertyInfo.PropertyType.IsArray = True Then
                    Throw New NotImplementedException
                End If

                Dim child As Object = p_type.GetProperty(p_PropertyInfo.Name, System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.DeclaredOnly Or System.Reflection.BindingFlags.Public).GetValue(p_objSource, Nothing)

                If child Is Nothing = True Then Continue For

                ' The rules match CopySpezial2. Strings are duplicated and other class-typed
                ' values are replaced by the result of a parameterless Add or add. Class values
                ' without such a method are not written, and values whose declared type is not a
                ' class are assigned directly.
                If p_PropertyInfo.PropertyType.IsClass = True Then

                    Dim hasAdd As Boolean = False
                    If child.GetType Is GetType(String) Then
                        p_PropertyInfo.SetValue(p_objDestination, String.Copy(CStr(child)), Nothing)
                        hasAdd = True
                    End If

                    If hasAdd = False Then
                        For Each p_MethodInfo As System.Reflection.MethodInfo In child.GetType.GetMethods

                            If p_MethodInfo.Name = "Add" And p_MethodInfo.GetParameters.Length = 0 Then
                                p_PropertyInfo.SetValue(p_objDestination, child.Add(), Nothing)
                                hasAdd = True
                                Exit For
                            End If

                            If p_MethodInfo.Name = "add" And p_MethodInfo.GetParameters.Length = 0 Then
                                p_PropertyInfo.SetValue(p_objDestination, child.add(), Nothing)
                                hasAdd = True
                                Exit For
                            End If

                        Next
                    End If
                    Continue For

                Else

                    p_PropertyInfo.SetValue(p_objDestination, child, Nothing)

                End If

            Next

        Catch ex As Exception
            ' The parts are joined with single spaces. For message X this gives "Fehler
            ' CopySpezial X", a line break with a space on each side, and then the stack trace.
            fireEvent(NewMessageEventArgs("Fehler CopySpezial", ex.Message, vbNewLine, ex.StackTrace))
        End Try

    End Sub

    ''' <summary>
    ''' All sources are queried first; then the non-null ones are appended in the fixed order below,
    ''' which differs from the fetch order. Cable, isolator and distributor articles come first,
    ''' inverters near the end, and the Renvotro sources last. Articles present in several sources
    ''' appear more than once.
    ''' </summary>
    Public Function getArtikelFuerAngebotsdaten() As List(Of Galnelio.Artikel.Artikel)
        Dim l_listArtikelDb As New List(Of Galnelio.Artikel.Artikel)

        ' Every source is queried up front, so an exception from any of them leaves the function
        ' before anything is appended.
        Dim db_Wr As IEnumerable(Of Galnelio.Artikel.Artikel) = getWechselrichterDatabase()
        Dim db_Pv As IEnumerable(Of Galnelio.Artikel.Artikel) = getPVModulDatabase()
        Dim db_WrPaket As IEnumerable(Of Galnelio.Artikel.Artikel) = getWechselrichterpakete()
        Dim db_AkkuSpeicher As IEnumerable(Of Galnelio.Artikel.Artikel) = getAkkuDatabase()
        Dim db_Calnovia As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankCalnovia.getDatabaseArtikelCalnovia
        Dim db_CalnoviaDk As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankCalnovia.getDatabaseDKArtikelCalnovia
        Dim db_GarlerenBleche As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankGarleRen.getDatabaseBlecheWelvotia
        Dim db_GarlerenBuegel As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankGarleRen.getDatabaseBuegelWelvotia
        Dim db_GarlerenProfile As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankGarleRen.getDatabaseProfileWelvotia
        Dim db_CalnoviaHaken As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankCalnovia.getDatabaseHakenCalnovia
        Dim db_CalnoviaKlemmen As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankCalnovia.getDatabaseKlemmenCalnovia
        Dim db_Velterex As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankVelterex.getDatabaseVelterex(False)
        Dim db_LANNELIAHaken As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankLANNELIA.getDatabaseHakenLANNELIA
        Dim db_MiveTroHaken As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankMiveTro.getDatabaseHakenMiveTro
        Dim db_RALLATIXHaken As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankRALLATIX.getDatabaseHakenRALLATIX
        Dim db_LanvotraHaken As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankLanvotra.getDatabaseHakenLanvotra
        Dim db_LANNELIAKlemmen As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankLANNELIA.getDatabaseKlemmenLANNELIA
        Dim db_MiveTroKlemmen As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankMiveTro.getDatabaseKlemmenMiveTro
        Dim db_RALLATIXKlemmen As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankRALLATIX.getDatabaseKlemmenRALLATIX
        Dim db_LanvotraKlemmen As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankLanvotra.getDatabaseKlemmenLanvotra
        Dim db_LANNELIASchienen As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankLANNELIA.getDatabaseSchieneLANNELIA
        Dim db_MiveTroSchienen As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankMiveTro.getDatabaseSchieneMiveTro
        Dim db_RALLATIXSchienen As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankRALLATIX.getDatabaseSchieneRALLATIX
        Dim db_CalnoviaSchienen As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankCalnovia.getDatabaseSchieneCalnovia
        Dim db_LanvotraSchienen As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankLanvotra.getDatabaseSchieneLanvotra
        Dim db_LANNELIASchrauben As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankLANNELIA.getDatabaseSchraubenLANNELIA
        Dim db_MiveTroSchrauben As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankMiveTro.getDatabaseSchraubenMiveTro
        Dim db_RALLATIXSchrauben As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX
        Dim db_CalnoviaSchrauben As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankCalnovia.getDatabaseSchraubenCalnovia
        Dim db_LanvotraSchrauben As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankLanvotra.getDatabaseSchraubenLanvotra
        Dim db_RALLATIXStuetzen As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankRALLATIX.getDatabaseStuetzenRALLATIX
        Dim db_CalnoviaStuetzen As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankCalnovia.getDatabaseStuetzenCalnovia
        Dim db_LANNELIAUk As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankLANNELIA.getDatabaseUnterkonstruktionLANNELIA
        Dim db_MiveTroUk As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankMiveTro.getDatabaseUnterkonstruktionMiveTro
        Dim db_RALLATIXUk As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankRALLATIX.getDatabaseUnterkonstruktionRALLATIX
        Dim db_CalnoviaUk As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia
        Dim db_LanvotraUk As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankLanvotra.getDatabaseUnterkonstruktionLanvotra
        Dim db_VDEHaken As IEnumerable(Of Galnelio.Artikel.Artikel) = Renvotro.Datenbank.ModDatenbank.GetDatabaseHaken
        Dim db_VDEKlemmen As IEnumerable(Of Galnelio.Artikel.Artikel) = Renvotro.Datenbank.ModDatenbank.GetDatabaseKlemmen
        Dim db_VDESchienen As IEnumerable(Of Galnelio.Artikel.Artikel) = Renvotro.Datenbank.ModDatenbank.GetDatabaseSchiene
        Dim db_VDESchrauben As IEnumerable(Of Galnelio.Artikel.Artikel) = Renvotro.Datenbank.ModDatenbank.GetDatabaseSchrauben
        Dim db_VDEUk As IEnumerable(Of Galnelio.Artikel.Artikel) = Renvotro.Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion
        Dim db_Kabel As IEnumerable(Of Galnelio.Artikel.Artikel) = getKabelStreckenDatabase()
        Dim db_Freischalter As IEnumerable(Of Galnelio.Artikel.Artikel) = getFreischalterDatabase()
        Dim db_Verteiler As IEnumerable(Of Galnelio.Artikel.Artikel) = getModulverteilerDatabase()


        ' A source that is Nothing is skipped, and an empty one adds nothing. AddRange enumerates
        ' each source at this point, so the list order follows the order of these blocks.
        If db_Kabel Is Nothing = False Then
            l_listArtikelDb.AddRange(db_Kabel)
        End If
        If db_Freischalter Is Nothing = False Then
            l_listArtikelDb.AddRange(db_Freischalter)
        End If
        If db_Verteiler Is Nothing = False Then
            l_listArtikelDb.AddRange(db_Verteiler)
        End If
        If db_Calnovia Is Nothing = False Then
            l_listArtikelDb.AddRange(db_Calnovia)
        End If
        If db_Velterex Is Nothing = False Then
            l_listArtikelDb.AddRange(db_Velterex)
        End If
        If db_GarlerenBleche Is Nothing = False Then
            l_listArtikelDb.AddRange(db_GarlerenBleche)
        End If
        If db_GarlerenBuegel Is Nothing = False Then
            l_listArtikelDb.AddRange(db_GarlerenBuegel)
        End If
        If db_CalnoviaDk Is Nothing = False Then
            l_listArtikelDb.AddRange(db_CalnoviaDk)
        End If
        If db_LANNELIAHaken Is Nothing = False Then
            l_listArtikelDb.AddRange(db_LANNELIAHaken)
        End If
        If db_MiveTroHaken Is Nothing = False Then
            l_listArtikelDb.AddRange(db_MiveTroHaken)
        End If
        If db_RALLATIXHaken Is Nothing = False Then
            l_listArtikelDb.AddRange(db_RALLATIXHaken)
        End If
        If db_CalnoviaHaken Is Nothing = False Then
            l_listArtikelDb.AddRange(db_CalnoviaHaken)
        End If
        If db_LanvotraHaken Is Nothing = False Then
            l_listArtikelDb.AddRange(db_LanvotraHaken)
        End If
        If db_LANNELIAKlemmen Is Nothing = False Then
            l_listArtikelDb.AddRange(db_LANNELIAKlemmen)
        End If
        If db_MiveTroKlemmen Is Nothing = False Then
            l_listArtikelDb.AddRange(db_MiveTroKlemmen)
        End If
        If db_RALLATIXKlemmen Is Nothing = False Then
            l_listArtikelDb.AddRange(db_RALLATIXKlemmen)
        End If
        If db_CalnoviaKlemmen Is Nothing = False Then
            l_listArtikelDb.AddRange(db_CalnoviaKlemmen)
        End If
        If db_LanvotraKlemmen Is Nothing = False Then
            l_listArtikelDb.AddRange(db_LanvotraKlemmen)
        End If
        If db_GarlerenProfile Is Nothing = False Then
            l_listArtikelDb.AddRange(db_GarlerenProfile)
        End If
        If db_Pv Is Nothing = False Then
            l_listArtikelDb.AddRange(db_Pv)
        End If
        If db_WrPaket Is Nothing = False Then
            l_listArtikelDb.AddRange(db_WrPaket)
        End If
        If db_AkkuSpeicher Is Nothing = False Then
            l_listArtikelDb.AddRange(db_AkkuSpeicher)
        End If
        If db_LANNELIASchienen Is Nothing = False Then
            l_listArtikelDb.AddRange(db_LANNELIASchienen)
        End If
        If db_MiveTroSchienen Is Nothing = False Then
            l_listArtikelDb.AddRange(db_MiveTroSchienen)
        End If
        If db_RALLATIXSchienen Is Nothing = False Then
            l_listArtikelDb.AddRange(db_RALLATIXSchienen)
        End If
        If db_CalnoviaSchienen Is Nothing = False Then
            l_listArtikelDb.AddRange(db_CalnoviaSchienen)
        End If
        If db_LanvotraSchienen Is Nothing = False Then
            l_listArtikelDb.AddRange(db_LanvotraSchienen)
        End If
        If db_LANNELIASchrauben Is Nothing = False Then
            l_listArtikelDb.AddRange(db_LANNELIASchrauben)
        End If
        If db_MiveTroSchrauben Is Nothing = False Then
            l_listArtikelDb.AddRange(db_MiveTroSchrauben)
        End If
        If db_RALLATIXSchrauben Is Nothing = False Then
            l_listArtikelDb.AddRange(db_RALLATIXSchrauben)
        End If
        If db_CalnoviaSchrauben Is Nothing = False Then
            l_listArtikelDb.AddRange(db_CalnoviaSchrauben)
        End If
        If db_LanvotraSchrauben Is Nothing = False Then
            l_listArtikelDb.AddRange(db_LanvotraSchrauben)
        End If
        If db_RALLATIXStuetzen Is Nothing = False Then
            l_listArtikelDb.AddRange(db_RALLATIXStuetzen)
        End If
        If db_CalnoviaStuetzen Is Nothing = False Then
            l_listArtikelDb.AddRange(db_CalnoviaStuetzen)
        End If
        If db_LANNELIAUk Is Nothing = False Then
            l_listArtikelDb.AddRange(db_LANNELIAUk)
        End If
        If db_MiveTroUk Is Nothing = False Then
            l_listArtikelDb.AddRange(db_MiveTroUk)
        End If
        If db_RALLATIXUk Is Nothing = False Then
            l_listArtikelDb.AddRange(db_RALLATIXUk)
        End If
        If db_CalnoviaUk Is Nothing = False Then
            l_listArtikelDb.AddRange(db_CalnoviaUk)
        End If
        If db_LanvotraUk Is Nothing = False Then
            l_listArtikelDb.AddRange(db_LanvotraUk)
        End If
        If db_Wr Is Nothing = False Then
            l_listArtikelDb.AddRange(db_Wr)
        End If
        If db_VDEHaken Is Nothing = False Then
            l_listArtikelDb.AddRange(db_VDEHaken)
        End If
        If db_VDEKlemmen Is Nothing = False Then
            l_listArtikelDb.AddRange(db_VDEKlemmen)
        End If
        If db_VDESchienen Is Nothing = False Then
            l_listArtikelDb.AddRange(db_VDESchienen)
        End If
        If db_VDESchrauben Is Nothing = False Then
            l_listArtikelDb.AddRange(db_VDESchrauben)
        End If
        If db_VDEUk Is Nothing = False Then
            l_listArtikelDb.AddRange(db_VDEUk)
        End If
        ' The result is never Nothing; it is empty when every source returns Nothing or no
        ' articles.
        Return l_listArtikelDb

    End Function

    ''' <summary>
    ''' Eine Meldung aus ihren Teilen (Überschrift, Text, ...).
    ''' </summary>
    Private Function NewMessageEventArgs(ByVal ParamArray p_Teile() As String) As String
        ' String.Join treats null parts as empty strings, so a null part still yields a line, just
        ' with doubled spaces around the gap.
        Return String.Join(" ", p_Teile)
    End Function

    ''' <summary>
    ''' Meldet die Meldung im Fehlerprotokoll.
    ''' </summary>
    Private Sub fireEvent(ByVal p_Meldung As String)
        ' Only passes the finished text to Galnelio.Log.Log.Add.
        Galnelio.Log.Log.Add(p_Meldung)
    End Sub

End Module
