/*
 * Two reversible byte transformations. The instance methods XOR each byte with a repeating key, so
 * Encrypt and Decrypt are the same operation and applying it twice restores the input. The static
 * methods pack and unpack with GZip. Callers choose the order in which to combine them, and
 * decoding has to undo the steps in reverse order.
 */
using System.IO;
using System.IO.Compression;

namespace Galnelio.Wirtschaftlichkeit.services
{
    /// <summary>
    /// Umkehrbare Umwandlung von Bytefolgen: Verschlüsselung mit einem festen Schlüssel (jedes
    /// Byte wird mit dem Schlüsselbyte an seiner Stelle verknüpft) und GZip-Packen.
    /// </summary>
    public class ByteTransformation
    {
        private readonly byte[] m_Schluessel;

        public ByteTransformation(byte[] p_Schluessel)
        {
            m_Schluessel = p_Schluessel;
        }

        public byte[] Encrypt(byte[] p_Daten)
        {
            return Transform(p_Daten);
        }

        public byte[] Decrypt(byte[] p_Daten)
        {
            return Transform(p_Daten);
        }

        private byte[] Transform(byte[] p_Daten)
        {
            byte[] ergebnis = new byte[p_Daten.Length];
            for (int i = 0; i < p_Daten.Length; i++)
            {
                // The key repeats: with a 4-byte key, index 4 uses key[0] again. The output is as
                // long as the input.
                ergebnis[i] = (byte)(p_Daten[i] ^ m_Schluessel[i % m_Schluessel.Length]);
            }
            return ergebnis;
        }

        public static byte[] Compress(byte[] p_Daten)
        {
            using (MemoryStream ziel = new MemoryStream())
            {
                // leaveOpen keeps the MemoryStream usable after the GZipStream is disposed.
                // Disposing writes the final compressed block, so ToArray must run after this
                // inner using.
                using (GZipStream zip = new GZipStream(ziel, CompressionMode.Compress, true))
                {
                    zip.Write(p_Daten, 0, p_Daten.Length);
                }
                return ziel.ToArray();
            }
        }

        public static byte[] Decompress(byte[] p_Daten)
        {
            using (GZipStream zip = new GZipStream(new MemoryStream(p_Daten), CompressionMode.Decompress))
            using (MemoryStream ziel = new MemoryStream())
            {
                // Reads the whole decompressed content; input that is not GZip data throws
                // InvalidDataException.
                zip.CopyTo(ziel);
                return ziel.ToArray();
            }
        }
    }
}
