// Stand-in for TwoFactorAuthNet.TwoFactorAuth: secrets, codes and their check handed on to Otp.NET (30-second TOTP,
// six digits), the QR code of the otpauth address to QRCoder.
using System;
using OtpNet;
using QRCoder;

namespace TwoFactorAuthNet
{
    public class TwoFactorAuth
    {
        public TwoFactorAuth(string issuer) { Issuer = issuer; }
        public string Issuer { get; }

        public string CreateSecret(int bits = 160) { return Base32Encoding.ToString(KeyGeneration.GenerateRandomKey(bits / 8)); }

        public string GetCode(string secret) { return new Totp(Base32Encoding.ToBytes(secret)).ComputeTotp(DateTime.UtcNow); }

        // discrepancy: how many 30-second steps before and after now are accepted
        public bool VerifyCode(string secret, string code, int discrepancy = 1)
        {
            long step;
            return new Totp(Base32Encoding.ToBytes(secret)).VerifyTotp((code ?? "").Trim(), out step, new VerificationWindow(discrepancy, discrepancy));
        }

        public string GetQrCodeImageAsDataUri(string label, string secret, int size = 200)
        {
            string uri = "otpauth://totp/" + Uri.EscapeDataString(label) + "?secret=" + secret + "&issuer=" + Uri.EscapeDataString(Issuer ?? "");
            using (var gen = new QRCodeGenerator())
            using (var data = gen.CreateQrCode(uri, QRCodeGenerator.ECCLevel.M))
                return "data:image/png;base64," + Convert.ToBase64String(new PngByteQRCode(data).GetGraphic(Math.Max(1, size / 33)));
        }
    }
}
