Imports System.IO
Imports System.IO.Compression
Imports System.Security.Cryptography

Namespace Galnelio

    ''' <summary>
    ''' Speichert Dateien komprimiert und mit dem Schlüssel des Programms verschlüsselt und liest sie wieder.
    ''' </summary>
    Public Class Serialisation

        Private m_Key As Byte()
        Private m_IV As Byte()
        Private m_Algorithmus As SymmetricAlgorithm
        Private m_Puffergroesse As Integer
        Private m_Encoding As System.Text.Encoding

        Public Shared Function create(ByVal p_Key As Byte(), ByVal p_IV As Byte(), ByVal p_Algorithmus As SymmetricAlgorithm,
                                      ByVal p_Puffergroesse As Integer, ByVal p_Encoding As System.Text.Encoding) As Serialisation
            Dim l_ser As New Serialisation()
            l_ser.m_Key = p_Key
            l_ser.m_IV = p_IV
            l_ser.m_Algorithmus = p_Algorithmus
            l_ser.m_Puffergroesse = p_Puffergroesse
            l_ser.m_Encoding = p_Encoding
            Return l_ser
        End Function

        ''' <summary>
        ''' Liest die Textdatei p_Quelle, komprimiert sie, verschlüsselt sie und schreibt sie nach p_Ziel.
        ''' </summary>
        Public Sub saveEncryptCompressFile(ByVal p_Quelle As String, ByVal p_Ziel As String, ByVal p_Encoding As System.Text.Encoding)
            Dim l_Bytes As Byte() = p_Encoding.GetBytes(File.ReadAllText(p_Quelle, p_Encoding))
            Using l_Datei As New FileStream(p_Ziel, FileMode.Create, FileAccess.Write)
                Using l_Crypto As New CryptoStream(l_Datei, m_Algorithmus.CreateEncryptor(m_Key, m_IV), CryptoStreamMode.Write)
                    Using l_Zip As New GZipStream(l_Crypto, CompressionMode.Compress)
                        l_Zip.Write(l_Bytes, 0, l_Bytes.Length)
                    End Using
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Entschlüsselt und entpackt die Datei p_Datei und gibt ihren Text als StreamReader zurück.
        ''' </summary>
        Public Function getDecryptedDecompressedFile(ByVal p_Datei As String, ByVal p_Encoding As System.Text.Encoding) As StreamReader
            Dim l_Inhalt As New MemoryStream()
            Using l_Datei As New FileStream(p_Datei, FileMode.Open, FileAccess.Read)
                Using l_Crypto As New CryptoStream(l_Datei, m_Algorithmus.CreateDecryptor(m_Key, m_IV), CryptoStreamMode.Read)
                    Using l_Zip As New GZipStream(l_Crypto, CompressionMode.Decompress)
                        l_Zip.CopyTo(l_Inhalt, Math.Max(m_Puffergroesse, 1))
                    End Using
                End Using
            End Using
            l_Inhalt.Position = 0
            Return New StreamReader(l_Inhalt, p_Encoding)
        End Function

        ''' <summary>
        ''' Schreibt p_Objekt nach p_Pfad (Datei oder Ordner) wie Galnelio.Helper.XML.Serialisation(Of T);
        ''' eine Dateiendung, die mit "." beginnt, wird an einen Dateinamen ohne Endung angehängt.
        ''' </summary>
        Public Function startSerialize(Of T)(ByVal p_Pfad As String, ByVal p_Objekt As T,
                                             Optional ByVal p_Typ As Galnelio.Helper.XML.enumSerialisationType = Galnelio.Helper.XML.enumSerialisationType.XML,
                                             Optional ByVal p_Dateiendung As String = Nothing) As Boolean
            Return Galnelio.Helper.XML.Serialisation(Of T).startSerialize(mitDateiendung(p_Pfad, p_Dateiendung), p_Objekt, p_Typ, False)
        End Function

        ''' <summary>
        ''' Liest das Objekt aus p_Pfad (Datei oder Ordner) wie Galnelio.Helper.XML.Serialisation(Of T).
        ''' </summary>
        Public Sub startDeSerialize(Of T)(ByVal p_Pfad As String, ByRef r_Objekt As T,
                                          Optional ByVal p_Typ As Galnelio.Helper.XML.enumSerialisationType = Galnelio.Helper.XML.enumSerialisationType.XML,
                                          Optional ByVal p_Dateiendung As String = Nothing)
            Galnelio.Helper.XML.Serialisation(Of T).startDeSerialize(mitDateiendung(p_Pfad, p_Dateiendung), r_Objekt, p_Typ, False)
        End Sub

        Private Shared Function mitDateiendung(ByVal p_Pfad As String, ByVal p_Dateiendung As String) As String
            If String.IsNullOrEmpty(p_Dateiendung) OrElse Not p_Dateiendung.StartsWith(".") Then Return p_Pfad
            If p_Pfad.EndsWith(p_Dateiendung, StringComparison.OrdinalIgnoreCase) Then Return p_Pfad
            Return p_Pfad & p_Dateiendung
        End Function

        ''' <summary>
        ''' Entschlüsselt und entpackt die Datei mit dem Schlüssel dieses Serialisierers und gibt ihren
        ''' Text als StreamReader zurück (wie getDecryptedDecompressedFile).
        ''' </summary>
        Public Function Deserialize(ByVal p_Datei As String, ByVal p_Fehlermeldung As Boolean) As Object
            Return getDecryptedDecompressedFile(p_Datei, m_Encoding)
        End Function

        ''' <summary>
        ''' XML-Serialisierung von Objekten.
        ''' </summary>
        Public Class Serialisierung

            Public Shared Function LadeXml(Of T)(ByVal p_Dateiname As String) As T
                Using l_Reader As New StreamReader(p_Dateiname)
                    Return CType(New Xml.Serialization.XmlSerializer(GetType(T)).Deserialize(l_Reader), T)
                End Using
            End Function

        End Class

        ''' <summary>
        ''' Liest XML-Dateien mit Galnelio.Helper.XML.Serialisation(Of T).
        ''' </summary>
        Public Class XML(Of T)

            Public Shared Sub startDeSerialize(ByVal p_Pfad As String, ByRef r_Objekt As T)
                Galnelio.Helper.XML.Serialisation(Of T).startDeSerialize(p_Pfad, r_Objekt, Galnelio.Helper.XML.enumSerialisationType.XML, False)
            End Sub

        End Class

        ''' <summary>
        ''' Schreibt Objekte mit Galnelio.Helper.XML.Serialisation(Of T) in eine Datei.
        ''' </summary>
        Public Class XmlSerializer

            Public Shared Function SerializeToFile(Of T)(ByVal p_Dateiname As String, ByVal p_Objekt As T, ByVal p_Typ As Galnelio.Helper.XML.enumSerialisationType, ByVal p_boOverwrite As Boolean) As Boolean
                Return Galnelio.Helper.XML.Serialisation(Of T).startSerialize(p_Dateiname, p_Objekt, p_Typ, p_boOverwrite)
            End Function

        End Class

    End Class

End Namespace
