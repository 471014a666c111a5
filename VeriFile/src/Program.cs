/*
 * Verifies an RSA signature over a license's text form. Main builds a UserLicense, opens a PEM
 * public key embedded as a manifest resource, and passes the stream, a Base64 signature and the
 * license's ToString text to LicenseManager.Validate. Validate parses the key with BouncyCastle,
 * converts it into a .NET RSA provider and checks a SHA-256, PKCS#1 v1.5 signature. Main prints
 * the result and then waits for input.
 */
using Org.BouncyCastle.Crypto.Parameters;
using Org.BouncyCastle.OpenSsl;
using Org.BouncyCastle.Security;
using System;
using System.IO;
using System.Reflection;
using System.Security.Cryptography;
using System.Text;

namespace VeriFile
{
    public class LicenseManager
    {
        static RSACryptoServiceProvider ImportPublicKey(StreamReader pem)
        {

            PemReader pr = new PemReader(pem);
            // The cast requires the PEM to hold an RSA public key; any other object throws
            // InvalidCastException.
            RsaKeyParameters publicKey = (RsaKeyParameters)pr.ReadObject();

            RSAParameters rsaParams = DotNetUtilities.ToRSAParameters(publicKey);
            RSACryptoServiceProvider csp = new RSACryptoServiceProvider();
            csp.ImportParameters(rsaParams);
            return csp;

        }

        public static bool Validate(Stream ResourceStream, string LicenseHashKey, string LicenseInfo)
        {
            byte[] msg = Encoding.UTF8.GetBytes(LicenseInfo);
            // The decoded bytes are the signature itself, and malformed Base64 throws
            // FormatException.
            byte[] hash = Convert.FromBase64String(LicenseHashKey);
            using (StreamReader reader = new StreamReader(ResourceStream))
            {
                RSACryptoServiceProvider csp = ImportPublicKey(reader);
                // VerifyData hashes msg itself, so LicenseInfo must match the signed text byte for
                // byte; a mismatch returns false.
                return csp.VerifyData(msg, hash, HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1);
            }
        }

    }
    public struct UserLicense
    {
        public string SerialNumber;
        public string LicenseFlags;
        public string MACAddress;

        public override string ToString()
        {
            // Any change to field order, separators or field text changes the signed message and
            // fails verification.
            return "$V2Qf@(" + this.SerialNumber + "$(E&z5)" + this.LicenseFlags + ")kF)d4$" + MACAddress + "3sP26%$";
        }
    }
    public class Program
    {
        static void Main(string[] args)
        {
            UserLicense userLicense = new UserLicense()
            {
                SerialNumber = "CDCDCDABABAB",
                LicenseFlags = "1,2,3",
                MACAddress = "0A:FF:AB:CD:EF:GH"
            };
            string MyHashToGenerateWithPython = "KwWTDCuNy6+zNoPQdfd1TBvM6bJtn7ZEma3cTlRSHcN60mk06cR35Ch4medLyrGJilyL2ICHZFP+B6v9rYj+qs6GlnrSj1g/LNobbweN/EMhMPed/BinsU4op/AXV3iH1825qjZtufXSJmn3J0ZI/2IhB2ERzO868Cu+nt+cKMs=";
            bool IsValid = false;
            // An unknown resource name yields a null stream, which makes the StreamReader in
            // Validate throw.
            using (Stream s = Assembly.GetExecutingAssembly().GetManifestResourceStream("VeriFile.PublicKey.pem"))
                IsValid = LicenseManager.Validate(s, MyHashToGenerateWithPython, userLicense.ToString());

            if (IsValid)
            {
                Console.WriteLine("License is valid.");
            }
            else
            {
                Console.WriteLine("License is invalid.");
            }

            // Keeps the console open until Enter is pressed.
            Console.ReadLine();
        }
    }
}
