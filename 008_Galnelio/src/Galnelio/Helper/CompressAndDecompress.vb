Imports System.IO
Imports System.IO.Compression

Namespace Galnelio.Helper
''' <summary>
''' Die Klasse stellt einige Funktionen zum komprimieren/dekomprimieren-
''' sowie abspeichern/auslesen der komprimierten Daten zur verfügung.
''' </summary>
Module CompressAndDecompress

    Public Sub Compress(sourceFilename, destinationFileName)

        Dim datei As FileStream
        Dim zieldatei As FileStream

        datei = File.OpenRead(sourceFilename)
        zieldatei = File.Create(destinationFileName)
        helpCompress(datei, zieldatei)
        datei.Flush()
        datei.Close()
        zieldatei.Flush()
        zieldatei.Close()

    End Sub

    Public Function Compress(sourceFilename) As MemoryStream

        Dim datei As FileStream

        ' Quelldatei öffnen
        datei = File.OpenRead(sourceFilename)

        Dim zieldatei As MemoryStream = New MemoryStream()

        helpCompress(datei, zieldatei)

        ' Dateien schliessen, ansonsten bleiben diese offen bis zur GC.
        ' Bei Memorystream zwar datei.close(), nicht jedoch zieldatei
        datei.Flush()
        datei.Close()

        Return zieldatei
    End Function

    Public Function bfd(sourceStream) As MemoryStream

        Dim zieldatei As MemoryStream

        ' Rewinds so the whole stream is compressed; any stream that is not a MemoryStream raises
        ' an InvalidCastException here.
        CType(sourceStream, MemoryStream).Position = 0
        zieldatei = New MemoryStream()

        helpCompress(sourceStream, zieldatei)

        ' The returned stream is positioned at its end, so readers must rewind it first; bfe
        ' rewinds its input itself.
        Return zieldatei
    End Function

    ''' <summary>
    ''' The whole source is read into one buffer, so its length must fit in an Integer.
    ''' </summary>
    Private Sub helpCompress(sourceStream, destinationStream)

        Dim Puffer() As Byte
        Dim zipStream As GZipStream

        ' Datei zu zipStream komprimieren und gleich in zieldatei ablegen
        zipStream = New GZipStream(destinationStream, CompressionMode.Compress, True)

        ' Gesamtlänge Stream = Länge Datei
        ReDim Puffer(CInt(sourceStream.Length) - 1)

        ' Datei kopieren in den Puffer
        sourceStream.Read(Puffer, 0, Puffer.Length)

        ' Daten aus Puffer in zipStream kopieren. Komprimiert wird durch zipStream die Datei in Puffer vom ersten Byte bis zum Ende
        zipStream.Write(Puffer, 0, Puffer.Length)
        ' Closing the GZip stream writes its trailer, and because leaveOpen is True the
        ' destination stays open for the caller to close or return.
        zipStream.Close()

    End Sub

    Private Sub helpDeCompress(sourceStream, destinationStream)

        Dim zipStream As GZipStream
        Dim Puffer() As Byte
        Dim anzzeichen As Integer

        ' This GZipStream is never closed, so the source stream stays open until the caller closes
        ' it.
        zipStream = New GZipStream(sourceStream, CompressionMode.Decompress)

        ' Upper bound 1024 gives a 1025-byte buffer.
        ReDim Puffer(1024)
        Dim z As Integer = 0
        anzzeichen = 0
        anzzeichen = zipStream.Read(Puffer, 0, Puffer.Length)
        ' Read returns 0 once the compressed data is exhausted.
        Do Until anzzeichen <= 0

            destinationStream.Write(Puffer, 0, anzzeichen)

            anzzeichen = zipStream.Read(Puffer, 0, Puffer.Length)
        Loop

    End Sub

    Public Sub DeCompress(sourceFilename, destinationFileName)

        Dim datei As FileStream
        Dim zieldatei As FileStream

        datei = File.OpenRead(sourceFilename)
        zieldatei = File.Create(destinationFileName)
        Try
            helpDeCompress(datei, zieldatei)
            datei.Flush()
            zieldatei.Flush()
        Finally
            datei.Close()
            zieldatei.Close()
        End Try

    End Sub

    Public Function DeCompress(sourceFilename) As MemoryStream

        Dim datei As FileStream

        ' Quelldatei öffnen
        datei = File.OpenRead(sourceFilename)

        Dim zieldatei As MemoryStream = New MemoryStream()
        Try
            helpDeCompress(datei, zieldatei)

            datei.Flush()
        Finally
            datei.Close()
        End Try

        Return zieldatei
    End Function

    Public Function bfe(sourceStream) As MemoryStream

        Dim zieldatei As MemoryStream

        CType(sourceStream, MemoryStream).Position = 0
        zieldatei = New MemoryStream()

        helpDeCompress(sourceStream, zieldatei)

        Return zieldatei
    End Function

End Module
End Namespace
