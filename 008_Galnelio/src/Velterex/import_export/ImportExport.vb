Namespace Velterex.import_export
''' <summary>
''' Shared helpers only; the private constructor keeps the class from being instantiated.
''' </summary>
Public Class ImportExport

    Private Sub New()
    End Sub

#Region "functions useful for Velterex"

#Region "import data from Velterex 'string'"
    ''' <summary>
    ''' create a xml string of a dto.mounting.Velterex for input in Velterex Stuetzeberechnung
    ''' </summary>
    ''' <param name="p_VelterexMountingObjekt">configured object of velterex.dto.mounting.Velterex</param>
    ''' <returns>xml string</returns>
    Public Shared Function getStringFuerVelterexDLL(ByVal p_VelterexMountingObjekt As velterex.dto.mounting.Velterex) As String
        ' Each overload passes its DTO on, and the serializer uses the runtime type, so a subclass
        ' is written with its own members.
        Return get_XML_String_from_object(p_VelterexMountingObjekt)
    End Function
    ''' <summary>
    ''' create a xml string of a dto.product.Velterex for input in Velterex Stuetzeberechnung
    ''' </summary>
    ''' <param name="p_VelterexProductObjekt">configured object of velterex.dto.product.Velterex</param>
    ''' <returns>xml string</returns>
    Public Shared Function getStringFuerVelterexDLL(ByVal p_VelterexProductObjekt As velterex.dto.product.Velterex) As String
        Return get_XML_String_from_object(p_VelterexProductObjekt)
    End Function
    ''' <summary>
    ''' create a xml string of a dto.import.Velterex for input in Velterex Stuetzeberechnung
    ''' </summary>
    ''' <param name="p_VelterexImportObjekt">configured object of velterex.dto.import.Velterex</param>
    ''' <returns>xml string</returns>
    Public Shared Function getStringFuerVelterexDLL(ByVal p_VelterexImportObjekt As velterex.dto.import.Velterex) As String
        Return get_XML_String_from_object(p_VelterexImportObjekt)
    End Function
#End Region

#Region "export data for Velterex 'string'"
    ''' <summary>
    ''' transforms xml string to instance of the Velterex dto.mounting
    ''' </summary>
    ''' <param name="xml">output string of Velterex Stuetzeberechnung</param>
    ''' <returns>instance of velterex.dto.mounting.Velterex</returns>
    Public Shared Function getVelterexMountingObjekt(ByVal xml As String) As velterex.dto.mounting.Velterex
        ' The XML root must match what XmlSerializer expects for the type; otherwise Deserialize
        ' throws InvalidOperationException.
        Return get_Object_From_XML(xml, GetType(velterex.dto.mounting.Velterex))
    End Function
    ''' <summary>
    ''' transforms xml string to instance of the Velterex dto.product
    ''' </summary>
    ''' <param name="xml">output string of Velterex Stuetzeberechnung</param>
    ''' <returns>instance of velterex.dto.product.Velterex</returns>
    Public Shared Function getVelterexProductObjekt(ByVal xml As String) As velterex.dto.product.Velterex
        Return get_Object_From_XML(xml, GetType(velterex.dto.product.Velterex))
    End Function
    ''' <summary>
    ''' transforms xml string to instance of the Velterex dto.import
    ''' </summary>
    ''' <param name="xml">output string of Velterex Stuetzeberechnung</param>
    ''' <returns>instance of velterex.dto.import.Velterex</returns>
    Public Shared Function getVelterexImportObjekt(ByVal xml As String) As velterex.dto.import.Velterex
        Return get_Object_From_XML(xml, GetType(velterex.dto.import.Velterex))
    End Function
#End Region

#Region "Velterex 'info button'"
    ''' <summary>
    ''' calculates a mounting result in velterex.dto.mounting.Velterex
    ''' </summary>
    Public Shared Function berechneVelterex(ByVal velterex_objekt As velterex.dto.mounting.Velterex) As velterex.dto.mounting.Velterex
        Dim xml_string As String = getStringFuerVelterexDLL(velterex_objekt)
        Dim retX As velterex.dto.mounting.Velterex = berechneVelterex(xml_string)
        Return retX
    End Function
    ''' <summary>
    ''' this = Schaltzentrale aufruf der berechnung fuer die Stuetze aufruf der berechnungsstring bereich 
    ''' von icep programm abstrahierungsschicht
    ''' </summary>
    Public Shared Function berechneVelterex(ByVal velterex_string As String) As velterex.dto.mounting.Velterex
        Dim output_string As String
        Dim input_string As String

        input_string = velterex_string
        ' The settings file is read again for every check, so editing it takes effect on the next
        ' calculation without a restart.
        If ConfigDateiVorhanden() Then
            ' The input is saved before Calculate runs, so it is kept even when the calculation
            ' throws.
            dateiRausschreiben(input_string)
        End If

        output_string = MountingSystems.Calculate(input_string)

        If ConfigDateiVorhanden() Then
            ' The output is saved before it is parsed, so a reply that fails to deserialize still
            ' ends up on disk.
            dateiRausschreiben(output_string)
        End If

        Dim ret As velterex.dto.mounting.Velterex = getVelterexMountingObjekt(output_string)
        Return ret
    End Function
#End Region

#Region "xml serialization"

    ''' <summary>
    ''' serialize a object to xml
    ''' </summary>
    ''' <param name="obj">object of "any" class</param>
    ''' <returns>xml string</returns>
    Private Shared Function get_XML_String_from_object(ByVal obj As Object) As String
        Dim serializer As New Xml.Serialization.XmlSerializer(obj.GetType)
        Dim ms As IO.MemoryStream = Nothing
        Dim xml_string As String
        Dim stream_reader As IO.StreamReader

        Do
            ms = New IO.MemoryStream()
            serializer.Serialize(ms, obj)
            ' The stream must be rewound after Serialize, or ReadToEnd starts at the end and
            ' returns an empty string.
            ms.Position = 0

            stream_reader = New IO.StreamReader(ms)
            xml_string = stream_reader.ReadToEnd()
            stream_reader.Close()

            ms.Close()
            ms.Dispose()
            ms = Nothing
            ' The Do loop always runs exactly once and only gives a block to leave.
            Exit Do
        Loop

        Return xml_string
    End Function
    ''' <summary>
    ''' deserialize a object from xml
    ''' </summary>
    ''' <param name="xml">xml string</param>
    ''' <param name="type">input type (use "Typeof()" function)</param>
    ''' <returns>output object of the given type</returns>
    Private Shared Function get_Object_From_XML(ByVal xml As Object, ByVal type As Type) As Object
        Dim sr As IO.StringReader
        Dim seri As Xml.Serialization.XmlSerializer
        Dim retObj As Object
        Do
            seri = New Xml.Serialization.XmlSerializer(type)
            ' The parameter is typed Object; anything that CType cannot convert to String throws
            ' here.
            sr = New IO.StringReader(CType(xml, String))
            retObj = seri.Deserialize(sr)
            sr.Close()
            sr.Dispose()
            sr = Nothing
            Exit Do
        Loop
        Return retObj
    End Function
#End Region

#Region "config "

    Private Shared Function ConfigDateiVorhanden() As Boolean
        Dim filepath, directorypath As String
        Dim ret As Boolean
        Dim sr As IO.StreamReader
        Do
            ret = False
            directorypath = IO.Path.GetDirectoryName(Application.ExecutablePath)
            ' The settings file sits next to the executable, not in the user data folder.
            filepath = directorypath & "\Velterex_config.txt"
            If IO.File.Exists(filepath) Then
                sr = Nothing
                Try
                    sr = New IO.StreamReader(filepath)
                    ' Only the first line is read, and it must look like "ist_aktiv=true" with a
                    ' case-sensitive key. Boolean.Parse accepts True or False in any letter case.
                    Dim str As String = sr.ReadLine()
                    Dim barr() As String = str.Split("="c)
                    If (String.Equals(barr(0), "ist_aktiv") AndAlso Boolean.Parse(barr(1))) Then
                        ret = True
                    End If
                Catch ex As Exception
                    ' Any exception switches saving off: an empty file (ReadLine returns Nothing),
                    ' a line without "=" or a value that isn't a boolean.
                    ret = False
                    Exit Try
                Finally
                    If sr IsNot Nothing Then
                        sr.Close()
                        sr.Dispose()
                        sr = Nothing
                    End If
                End Try
            End If

            Exit Do
        Loop
        Return ret
    End Function

    Private Shared Sub dateiRausschreiben(ByVal eingangsstring As Object)
        Dim sw As IO.StreamWriter
        Dim str As String
        Do
            str = g_projekt.Projektdaten.Projektname

            If String.IsNullOrEmpty(str) Then
                ' Without a project name, files are named like "Projekt_<time>.xml".
                str = "Projekt"
            End If

            ' DateTime.Now.ToString() follows the current culture's format. Colons, slashes and
            ' spaces are replaced below.
            str = str & "_" & DateTime.Now.ToString()

            str = str.Replace(":", "_")
            str = str.Replace("/", "_")
            str = str.Replace(" ", "_")

            Dim pfad As String = getPfadAnwenderDatenInklDirectorySeparatorChar(False) & str & ".xml"
            Dim nr As Integer = 1
            While IO.File.Exists(pfad)
                pfad = getPfadAnwenderDatenInklDirectorySeparatorChar(False) & str & "_" & nr.ToString() & ".xml"
                nr += 1
            End While
            sw = Nothing
            Try
                sw = New IO.StreamWriter(pfad)
                sw.WriteLine(CStr(eingangsstring))
            Catch ex As Exception
                ' A write failure is only printed to the console, so the calculation goes on
                ' without the saved file.
                Console.WriteLine(ex.Message & Environment.NewLine & ex.StackTrace)
            Finally
                If sw IsNot Nothing Then
                    sw.Close()
                    sw.Dispose()
                    sw = Nothing
                End If
            End Try
            Exit Do
        Loop
    End Sub


#End Region

#End Region

End Class
End Namespace
