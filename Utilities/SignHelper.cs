using System;
using System.IO;
using System.Security.Cryptography;

namespace Utilities
{
    /// <summary>
    /// Firma e verifica dei flussi da trasmettere (il flusso cifrato .cry e la sua firma .sgn), con la chiave RSA
    /// conservata nel key store di macchina, come CryptoHelper.
    /// </summary>
    public static class SignHelper
    {
        private const string KeyContainerName = "UniEMensIndiv.SignHelper";

        private static RSACryptoServiceProvider OpenKey()
        {
            CspParameters csparameters = new CspParameters(24);   // PROV_RSA_AES: SHA256
            csparameters.Flags = CspProviderFlags.UseMachineKeyStore;
            csparameters.KeyContainerName = KeyContainerName;
            // La chiave viene creata al primo uso e poi riletta dal contenitore.
            return new RSACryptoServiceProvider(2048, csparameters);
        }

        private static byte[] ReadAll(Stream source)
        {
            if (source.CanSeek)
                source.Position = 0;
            MemoryStream ms = new MemoryStream();
            source.CopyTo(ms);
            if (source.CanSeek)
                source.Position = 0;
            return ms.ToArray();
        }

        /// <summary>
        /// Firma l'intero flusso (dall'inizio) e restituisce la firma, posizionata all'inizio.
        /// </summary>
        public static MemoryStream ExecuteSign(Stream source)
        {
            using (RSACryptoServiceProvider rsa = OpenKey())
            {
                return new MemoryStream(rsa.SignData(ReadAll(source), "SHA256"));
            }
        }

        /// <summary>
        /// True se sgn è la firma di cry fatta da ExecuteSign.
        /// </summary>
        public static bool Verify(Stream cry, Stream sgn)
        {
            try
            {
                using (RSACryptoServiceProvider rsa = OpenKey())
                {
                    return rsa.VerifyData(ReadAll(cry), "SHA256", ReadAll(sgn));
                }
            }
            catch (CryptographicException)
            {
                return false;
            }
        }
    }
}
