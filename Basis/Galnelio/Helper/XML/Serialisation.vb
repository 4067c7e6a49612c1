Imports System.IO
Imports System.IO.Compression
Imports System.Security.Cryptography

Namespace Galnelio.Helper

    Partial Public Module XML

        ''' <summary>
        ''' Schreibt und liest Objekte (Listen der Datenbanken, Benutzerdaten, Projekte) als Datei.
        ''' Ist der Pfad ein Ordner (er endet mit dem Trennzeichen oder besteht), so ergibt sich der
        ''' Dateiname aus dem Typ (getDateiname). Geschrieben wird in der Form, die der
        ''' enumSerialisationType nennt; gelesen wird die Form, in der die Datei vorliegt.
        ''' </summary>
        Public Class Serialisation(Of T)

            ''' <summary>Der eigene Schlüssel des Programms für verschlüsselte Dateien (TripleDES).</summary>
            Private Shared ReadOnly c_Key As Byte() = {71, 97, 108, 110, 101, 108, 105, 111, 45, 83, 101, 114, 105, 97, 108, 105, 115, 97, 116, 105, 111, 110, 50, 52}
            Private Shared ReadOnly c_IV As Byte() = {80, 86, 115, 99, 111, 117, 116, 56}

            Private Enum Form
                Xml
                Binaer
                Komprimiert
                Verschluesselt
            End Enum

            Private Shared Function getForm(ByVal p_Typ As enumSerialisationType) As Form
                Select Case p_Typ
                    Case enumSerialisationType.Binaer, enumSerialisationType.binary, enumSerialisationType.Binär, enumSerialisationType.BinaryFormatter
                        Return Form.Binaer
                    Case enumSerialisationType.Komprimiert, enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT
                        Return Form.Komprimiert
                    Case enumSerialisationType.XmlVerschluesselt, enumSerialisationType.verschluesselt, enumSerialisationType.VelterexLogindaten
                        Return Form.Verschluesselt
                    Case Else
                        Return Form.Xml
                End Select
            End Function

#Region "Dateiname"

            ''' <summary>
            ''' Dateiname, unter dem ein Objekt des Typs p_Typ in einem Ordner liegt: bei einer Liste
            ''' der Name des Elementtyps, z.B. List(Of DbPreise) ergibt "Datenbank_DbPreise.dat". Die Artikel
            ''' eines Herstellers (Namensraum außerhalb Galnelio/PVscout) tragen dessen Namen davor, denn
            ''' mehrere Hersteller haben Klassen gleichen Namens (Haken, Klemme ...):
            ''' List(Of RALLATIX.Artikel.Haken) ergibt "Datenbank_RALLATIX_Haken.dat".
            ''' </summary>
            Public Shared Function getDateiname(ByVal p_Typ As Type) As String
                Dim l_Typ As Type = p_Typ
                If l_Typ.IsGenericType AndAlso l_Typ.GetGenericArguments().Length = 1 Then l_Typ = l_Typ.GetGenericArguments()(0)
                If l_Typ.IsArray Then l_Typ = l_Typ.GetElementType()
                Dim l_Hersteller As String = If(l_Typ.Namespace, "").Split("."c)(0)
                If l_Hersteller = "" OrElse l_Hersteller = "Galnelio" OrElse l_Hersteller = "PVscout" Then Return "Datenbank_" & l_Typ.Name & ".dat"
                Return "Datenbank_" & l_Hersteller & "_" & l_Typ.Name & ".dat"
            End Function

            Public Shared Function getDateiname() As String
                Return getDateiname(GetType(T))
            End Function

            ''' <summary>
            ''' Der volle Dateiname zu p_Pfad: ein Ordner bekommt den Dateinamen des Typs angehängt.
            ''' </summary>
            Public Shared Function getDateinameMitPfad(ByVal p_Pfad As String, ByVal p_Typ As Type) As String
                If p_Pfad.EndsWith(Path.DirectorySeparatorChar) OrElse p_Pfad.EndsWith("\") OrElse p_Pfad.EndsWith("/") OrElse Directory.Exists(p_Pfad) Then
                    Return Path.Combine(p_Pfad, getDateiname(p_Typ))
                End If
                Return p_Pfad
            End Function

#End Region

#Region "Schreiben"

            ''' <summary>
            ''' Schreibt p_Objekt nach p_Pfad (Datei oder Ordner) in der Form von p_Typ; eine
            ''' vorhandene Datei wird ersetzt. Gibt True zurück, wenn die Datei geschrieben wurde.
            ''' </summary>
            Public Shared Function startSerialize(ByVal p_Pfad As String, ByVal p_Objekt As T, Optional ByVal p_Typ As enumSerialisationType = enumSerialisationType.XML, Optional ByVal p_boOverwrite As Boolean = False) As Boolean
                Dim l_Typ As Type = GetType(T)
                If p_Objekt IsNot Nothing AndAlso l_Typ Is GetType(Object) Then l_Typ = p_Objekt.GetType()
                Dim l_Datei As String = getDateinameMitPfad(p_Pfad, l_Typ)
                Dim l_Ordner As String = Path.GetDirectoryName(Path.GetFullPath(l_Datei))
                If Not Directory.Exists(l_Ordner) Then Directory.CreateDirectory(l_Ordner)

                Dim l_Xml As Byte()
                Using l_Mem As New MemoryStream()
                    Call New Global.System.Xml.Serialization.XmlSerializer(l_Typ).Serialize(l_Mem, p_Objekt)
                    l_Xml = l_Mem.ToArray()
                End Using

                Select Case getForm(p_Typ)
                    Case Form.Xml
                        File.WriteAllBytes(l_Datei, l_Xml)
                    Case Form.Komprimiert
                        File.WriteAllBytes(l_Datei, Compress(New MemoryStream(l_Xml)).ToArray())
                    Case Form.Verschluesselt
                        File.WriteAllText(l_Datei, Encrypt(Compress(New MemoryStream(l_Xml)).ToArray()))
                    Case Form.Binaer
                        Using l_Datenstrom As New FileStream(l_Datei, FileMode.Create, FileAccess.Write)
                            Using l_Writer As Global.System.Xml.XmlDictionaryWriter = Global.System.Xml.XmlDictionaryWriter.CreateBinaryWriter(l_Datenstrom)
                                Call New Global.System.Xml.Serialization.XmlSerializer(l_Typ).Serialize(l_Writer, p_Objekt)
                            End Using
                        End Using
                End Select
                Return True
            End Function

            Public Shared Function serialize(ByVal p_Pfad As String, ByVal p_Objekt As T, ByVal p_Typ As enumSerialisationType, ByVal p_boOverwrite As Boolean) As Boolean
                Return startSerialize(p_Pfad, p_Objekt, p_Typ, p_boOverwrite)
            End Function

#End Region

#Region "Lesen"

            ''' <summary>
            ''' Liest das Objekt aus p_Pfad (Datei oder Ordner) nach r_Objekt. Fehlt die Datei, bleibt
            ''' r_Objekt unverändert. Eine Datei, die sich in keiner der Formen lesen lässt, wird mit
            ''' einer InvalidDataException abgewiesen. XML wird mit einem XmlReader gelesen, der den Leerraum
            ''' zwischen den Elementen meldet, wie die ReadXml der Klassen ihn erwarten (etwa die Profilarten
            ''' eines Schienentyps: erst der Leerraum, dann die Elemente).
            ''' </summary>
            Public Shared Sub startDeSerialize(ByVal p_Pfad As String, ByRef r_Objekt As T, Optional ByVal p_Typ As enumSerialisationType = enumSerialisationType.XML, Optional ByVal p_boOverwrite As Boolean = False)
                Dim l_Datei As String = getDateinameMitPfad(p_Pfad, GetType(T))
                If Not File.Exists(l_Datei) Then Exit Sub

                Dim l_Bytes As Byte() = File.ReadAllBytes(l_Datei)
                Try
                    Dim l_Serializer As New Global.System.Xml.Serialization.XmlSerializer(GetType(T))
                    If l_Bytes.Length >= 2 AndAlso l_Bytes(0) = &H1F AndAlso l_Bytes(1) = &H8B Then
                        ' komprimiertes XML
                        r_Objekt = CType(l_Serializer.Deserialize(Global.System.Xml.XmlReader.Create(DeCompress(l_Bytes))), T)
                    ElseIf istXmlText(l_Bytes) Then
                        r_Objekt = CType(l_Serializer.Deserialize(Global.System.Xml.XmlReader.Create(New MemoryStream(l_Bytes))), T)
                    ElseIf istBase64Text(l_Bytes) Then
                        ' verschlüsseltes XML
                        r_Objekt = CType(l_Serializer.Deserialize(Global.System.Xml.XmlReader.Create(DeCompress(Decrypt(Text.Encoding.ASCII.GetString(l_Bytes))))), T)
                    Else
                        Using l_Reader As Global.System.Xml.XmlDictionaryReader = Global.System.Xml.XmlDictionaryReader.CreateBinaryReader(l_Bytes, Global.System.Xml.XmlDictionaryReaderQuotas.Max)
                            r_Objekt = CType(l_Serializer.Deserialize(l_Reader), T)
                        End Using
                    End If
                Catch ex As Exception
                    Throw New InvalidDataException(getMeldungDateiDefekt(l_Datei), ex)
                End Try
            End Sub

            ''' <summary>
            ''' Liest das Objekt aus der Datei p_Dateiname im Ordner p_Pfad; ohne Dateinamen ist keine
            ''' Datei genannt und nichts wird gelesen (die Datei des Typs im Ordner ist die einer anderen
            ''' Datenbank: die PV-Module der zweiten Moduldatenbank standen sonst doppelt in der Liste).
            ''' </summary>
            Public Shared Sub startDeSerialize(ByVal p_Pfad As String, ByVal p_Dateiname As String, ByRef r_Objekt As T, ByVal p_Typ As enumSerialisationType)
                If String.IsNullOrEmpty(p_Dateiname) Then
                    Exit Sub
                Else
                    startDeSerialize(Path.Combine(p_Pfad, p_Dateiname), r_Objekt, p_Typ, False)
                End If
            End Sub

            ''' <summary>
            ''' Liest das Objekt aus seiner Datei (getDateiname) im Programmordner; Nothing, wenn es
            ''' keine gibt. Geschrieben aus den Aufrufern (ModPVscout.63 erzeugeFirmenEinstellungen).
            ''' </summary>
            Public Shared Function Deserialize() As T
                Dim l_Objekt As T = Nothing
                startDeSerialize(AppDomain.CurrentDomain.BaseDirectory, l_Objekt)
                Return l_Objekt
            End Function

            Public Shared Function getMeldungDateiDefekt(ByVal p_Datei As String) As String
                Return "Die Datei '" & p_Datei & "' ist defekt und kann nicht gelesen werden."
            End Function

            Private Shared Function istXmlText(ByVal p_Bytes As Byte()) As Boolean
                For Each l_Byte As Byte In p_Bytes
                    Select Case l_Byte
                        Case &HEF, &HBB, &HBF, &H20, &H9, &HD, &HA
                            ' Byte-Order-Mark und Leerraum
                        Case AscW("<"c)
                            Return True
                        Case Else
                            Return False
                    End Select
                Next
                Return False
            End Function

            Private Shared Function istBase64Text(ByVal p_Bytes As Byte()) As Boolean
                If p_Bytes.Length = 0 Then Return False
                For Each l_Byte As Byte In p_Bytes
                    Dim c As Char = ChrW(l_Byte)
                    If Not (Char.IsLetterOrDigit(c) OrElse c = "+"c OrElse c = "/"c OrElse c = "="c OrElse c = ControlChars.Cr OrElse c = ControlChars.Lf) OrElse l_Byte > 127 Then Return False
                Next
                Return True
            End Function

#End Region

#Region "Komprimieren und Verschlüsseln"

            Public Shared Function GetBytesFromFile(ByVal p_Datei As String) As Byte()
                Return File.ReadAllBytes(p_Datei)
            End Function

            ''' <summary>Komprimiert den ganzen Inhalt von p_Stream mit GZip.</summary>
            Public Shared Function Compress(ByVal p_Stream As MemoryStream) As MemoryStream
                Dim l_Ziel As New MemoryStream()
                Using l_Zip As New GZipStream(l_Ziel, CompressionMode.Compress, True)
                    Dim l_Bytes As Byte() = p_Stream.ToArray()
                    l_Zip.Write(l_Bytes, 0, l_Bytes.Length)
                End Using
                l_Ziel.Position = 0
                Return l_Ziel
            End Function

            ''' <summary>
            ''' Entpackt GZip-Daten; der Ergebnisstrom steht am Anfang. Passt die Länge nicht zu der am
            ''' Ende der Daten vermerkten (ISIZE), fehlt ein Teil der Daten: InvalidDataException.
            ''' </summary>
            Public Shared Function DeCompress(ByVal p_Bytes As Byte()) As MemoryStream
                Dim l_Ziel As New MemoryStream()
                Using l_Zip As New GZipStream(New MemoryStream(p_Bytes), CompressionMode.Decompress)
                    l_Zip.CopyTo(l_Ziel)
                End Using
                If p_Bytes.Length < 4 OrElse BitConverter.ToUInt32(p_Bytes, p_Bytes.Length - 4) <> CUInt(l_Ziel.Length Mod 4294967296L) Then Throw New InvalidDataException()
                l_Ziel.Position = 0
                Return l_Ziel
            End Function

            ''' <summary>Verschlüsselt mit TripleDES und dem Schlüssel des Programms, als Base64-Text.</summary>
            Public Shared Function Encrypt(ByVal p_Bytes As Byte()) As String
                Using l_Algorithmus As New TripleDESCryptoServiceProvider()
                    Using l_Transform As ICryptoTransform = l_Algorithmus.CreateEncryptor(c_Key, c_IV)
                        Return Convert.ToBase64String(l_Transform.TransformFinalBlock(p_Bytes, 0, p_Bytes.Length))
                    End Using
                End Using
            End Function

            ''' <summary>Gegenstück zu Encrypt.</summary>
            Public Shared Function Decrypt(ByVal p_Text As String) As Byte()
                Dim l_Bytes As Byte() = Convert.FromBase64String(p_Text)
                Using l_Algorithmus As New TripleDESCryptoServiceProvider()
                    Using l_Transform As ICryptoTransform = l_Algorithmus.CreateDecryptor(c_Key, c_IV)
                        Return l_Transform.TransformFinalBlock(l_Bytes, 0, l_Bytes.Length)
                    End Using
                End Using
            End Function

#End Region

        End Class

        ''' <summary>
        ''' Speichert ein Objekt, dessen Typ der Aufruf bestimmt (Projekt, Kundenliste).
        ''' </summary>
        Public Class Serialisierer

            Public Shared Function Speichere(Of T)(ByVal p_Pfad As String, ByVal p_Objekt As T, ByVal p_Typ As enumSerialisationType, ByVal p_boOverwrite As Boolean) As Boolean
                Return Serialisation(Of T).startSerialize(p_Pfad, p_Objekt, p_Typ, p_boOverwrite)
            End Function

        End Class

    End Module

End Namespace
