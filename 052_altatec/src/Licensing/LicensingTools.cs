/*
 * Signs and checks license texts with RSA keys passed around as Base64 CSP blobs. A key pair from
 * GeneratePrivateKey signs texts in GenerateLicense. The public half from GetPublicKey checks them
 * in VerifyLicense, which returns the text on success and a German error message otherwise.
 */
using System;
using System.Security.Cryptography;
using System.Text;

namespace altatec.Licensing
{
    public static class LicensingTools
    {
        public static string GeneratePrivateKey()
        {
            using (RSACryptoServiceProvider key = new RSACryptoServiceProvider())
            {
                // Exporting with true includes the private parameters, so the string holds the
                // full key pair.
                return Convert.ToBase64String(key.ExportCspBlob(true));
            }
        }

        public static string GetPublicKey(string privateKey)
        {
            using (RSACryptoServiceProvider key = new RSACryptoServiceProvider())
            {
                key.ImportCspBlob(Convert.FromBase64String(privateKey));
                // Exporting with false drops the private parameters, leaving a key that can only
                // verify.
                return Convert.ToBase64String(key.ExportCspBlob(false));
            }
        }

        public static string GenerateLicense(string privateKey, string licenseText)
        {
            using (RSACryptoServiceProvider key = new RSACryptoServiceProvider())
            {
                key.ImportCspBlob(Convert.FromBase64String(privateKey));
                byte[] license = Encoding.Unicode.GetBytes(licenseText);
                // The result is signature and UTF-16 text, each in Base64, joined by '#'. Base64
                // never contains '#', so VerifyLicense can split on it.
                return $"{Convert.ToBase64String(key.SignData(license, new SHA1CryptoServiceProvider()))}#{Convert.ToBase64String(license)}";
            }
        }

        public static bool VerifyLicense(string license, out string output, string publickey)
        {
            string[] components = license.Split(new[] { '#' });
            // This default message is what the caller gets when the signature check fails.
            output = "Ungültige Lizenz";
            if (components.Length != 2)
            {
                output = "Unvollständiger Lizenzschlüssel";
                return false;
            }

            // Malformed Base64 in the key or in either part throws FormatException here instead of
            // returning false.
            byte[] publickeyBytes = Convert.FromBase64String(publickey);
            byte[] licenseSignature = Convert.FromBase64String(components[0]);
            byte[] licenseText = Convert.FromBase64String(components[1]);

            using (RSACryptoServiceProvider key = new RSACryptoServiceProvider())
            {
                key.ImportCspBlob(publickeyBytes);
                var sha1 = new SHA1Managed();
                // The SHA-1 hash over the same UTF-16 bytes matches the hash GenerateLicense
                // signed.
                if (!key.VerifyHash(sha1.ComputeHash(licenseText), null, licenseSignature))
                    return false;
                output = Encoding.Unicode.GetString(licenseText);
                return true;
            }
        }

        /// <summary>
        /// Produces the same Base64-of-UTF-16 form as the text half of a license.
        /// </summary>
        private static string EncodeString(string data)
        {
            var plainTextBytes = Encoding.Unicode.GetBytes(data);
            return Convert.ToBase64String(plainTextBytes);
        }
    }
}
