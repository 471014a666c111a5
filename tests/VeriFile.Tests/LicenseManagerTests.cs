/*
 * Checks license handling. Program's private Main, given empty input, must print only "License is
 * invalid.". LicenseManager.Validate must accept a UserLicense text signed with RSA, SHA-256 and
 * PKCS#1 v1.5 padding, checked against its PEM public key. After one field changes, the same
 * signature must fail.
 */
using System;
using System.IO;
using System.Reflection;
using System.Security.Cryptography;
using System.Text;
using Org.BouncyCastle.OpenSsl;
using Org.BouncyCastle.Security;
using VeriFile;
using Xunit;

public class LicenseManagerTests
{
    [Fact]
    public void ProgramRefusesTheBuiltInLicense()
    {
        var output = new StringWriter();
        TextWriter oldOut = Console.Out;
        TextReader oldIn = Console.In;
        Console.SetOut(output);
        Console.SetIn(new StringReader(""));
        try
        {
            // Main is non-public and static, so it is found with those binding flags; the empty
            // argument array is passed as its single parameter.
            typeof(Program).GetMethod("Main", BindingFlags.NonPublic | BindingFlags.Static).Invoke(null, new object[] { new string[0] });
        }
        finally
        {
            // The console is restored in finally so later tests' output is not captured here.
            Console.SetOut(oldOut);
            Console.SetIn(oldIn);
        }
        Assert.Equal("License is invalid.", output.ToString().Trim());
    }

    [Fact]
    public void ValidateAcceptsASignedLicenseAndRefusesAChangedOne()
    {
        using (var rsa = new RSACryptoServiceProvider(1024))
        {
            var pem = new StringWriter();
            var writer = new PemWriter(pem);
            // BouncyCastle writes the public key as PEM; the flush makes sure the whole text is in
            // the StringWriter before it is read.
            writer.WriteObject(DotNetUtilities.GetRsaPublicKey(rsa));
            writer.Writer.Flush();

            var license = new UserLicense { SerialNumber = "SN0001", LicenseFlags = "1,2", MACAddress = "0A:FF:AB:CD:EF:01" };
            string signature = Convert.ToBase64String(rsa.SignData(Encoding.UTF8.GetBytes(license.ToString()), HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1));
            // Each Validate call gets a fresh stream positioned at the start of the key text.
            Func<Stream> key = () => new MemoryStream(Encoding.ASCII.GetBytes(pem.ToString()));

            Assert.True(LicenseManager.Validate(key(), signature, license.ToString()));
            // The signature covers the old text, so changing the flags changes ToString and
            // validation must fail.
            license.LicenseFlags = "1,2,3";
            Assert.False(LicenseManager.Validate(key(), signature, license.ToString()));
        }
    }
}
