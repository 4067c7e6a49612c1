/*
 * A nested ByteTransformation of the partial service that fixes its key to the UTF-8 bytes of a
 * constant text and hands out one shared instance.
 */
using System.Text;

namespace Galnelio.Wirtschaftlichkeit.services
{
    public partial class EinspeiseverguetungService
    {
        /// <summary>
        /// Die ByteTransformation der Einspeisevergütungsdatei mit ihrem festgelegten Schlüssel.
        /// </summary>
        public class EinspeiseverguetungByteTransformation : ByteTransformation
        {
            private static EinspeiseverguetungByteTransformation s_Singleton;

            private EinspeiseverguetungByteTransformation()
                : base(Encoding.UTF8.GetBytes("EinspeiseverguetungByteTransformation"))
            {
            }

            public static EinspeiseverguetungByteTransformation Singleton
            {
                // Created on first access and reused for every later call.
                get { return s_Singleton ?? (s_Singleton = new EinspeiseverguetungByteTransformation()); }
            }
        }
    }
}
