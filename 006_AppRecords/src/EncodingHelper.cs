/*
 * Converts between strings and byte arrays in a named encoding by forwarding both calls unchanged
 * to EncodingHelper2.
 */
using System;
using System.Security.Cryptography.X509Certificates;

namespace App.Records
{
    sealed class EncodingHelper
    {

        public static byte[] GetBytes(String text, String encoding)
        {

            return EncodingHelper2.GetBytes(text, encoding);
        }

        public static String GetString(byte[] data, String encoding)
        {
            return EncodingHelper2.GetString(data, encoding);
        }

    }

}
