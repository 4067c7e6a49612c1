Namespace Galnelio.Helper

    Partial Public Module XML

        ''' <summary>
        ''' Art, in der Serialisation(Of T) eine Datei schreibt. Jeder Name schreibt eine von vier
        ''' Formen, wie der Name sie sagt: binär (binäres XML), XML, komprimiertes XML (GZip) oder
        ''' verschlüsseltes XML (GZip, TripleDES, Base64-Text). Die übrigen Namen schreiben XML.
        ''' Gelesen wird jede Datei in der Form, in der sie geschrieben wurde.
        ''' </summary>
        Public Enum enumSerialisationType
            NONE = 0
            Standard = 1
            XML = 2
            Binaer = 3
            Komprimiert = 4
            XmlVerschluesselt = 5
            binary = 6
            Binär = 7
            BinaryFormatter = 8
            XML_SERIALISATION = 9
            XML_SERIALISATION_KOMPRIMIERT = 10
            XMLSerialisation = 11
            XmlSerializer = 12
            XmlFormatter = 13
            xmlAttributes = 14
            verschluesselt = 15
            unverschlüsselt = 16
            Projektverlauf = 17
            Kundendaten = 18
            VelterexLogindaten = 19
            Export = 20
            OrmXml = 21
            Config = 22
            daten = 23
            Datenbank = 24
            Database = 25
            DataContract = 26
            ORGINAL = 27
            CSV_File = 28
            Array = 29
            EXTERNAL_LOCAL = 30
            Appl_folder = 31
            abSpeicherort = 32
            autodetect = 33
            JSON = 34
            DESERIALIZE = 35
            exml = 36
            xtsExtended = 37
        End Enum

    End Module

End Namespace
