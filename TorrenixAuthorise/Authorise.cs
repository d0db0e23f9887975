/*
 * Builds and checks machine-bound licence codes. A code packs a command, a product code, a day
 * count and a four-character form of the machine name into seven bytes, encrypts them with DES
 * into one eight-byte block, appends a two-byte check value and is carried as a 20-character hex
 * string. GenerateRequestCode makes a Request code, and GenerateAuthKey decodes that request and
 * re-encodes a Register or AllowAccess key carrying an expiry day. ValidateAuthKey decodes such a
 * key and checks machine, command and date. All decoding goes through ValidateAuth and Decrypt,
 * which throw AuthoriseException with one of the Ex codes on any mismatch, while PutAuthString and
 * GetAuthString add and strip the display dashes.
 */
using System;
using System.ComponentModel;
using System.Text;
using System.IO;
using System.Security.Cryptography;
using Microsoft.VisualBasic;
using System.Windows.Forms;
using Torrenix.ByteManip;

namespace Torrenix.Authorise
{
    public class Authorise
    {

        /// <summary>
        /// Ticks in one day: 86,400 seconds times 10,000,000 ticks per second; GetDays divides by
        /// it.
        /// </summary>
        private const long mclOneDay = 864000000000L;
        /// <summary>
        /// Key and block size in bits for DES; the eight-byte key and IV set in the constructor are
        /// these 64 bits.
        /// </summary>
        private const int mciKeySize = 64;
        private const int mciIVSize = 64;

        /// <summary>
        /// Day value marking a key with no expiry; it is the largest number the two-byte day field
        /// can hold.
        /// </summary>
        private const int mciNeverDays = 65535;
        // Command Fields

        private const int mciCommandLoc = 0;

        // Time Fields

        private const int mciDaysLoc = 1;

        // Machine Name Fields

        private const int mciMachineLoc = 3;
        /// <summary>
        /// Characters kept from each end of a machine name longer than mciMachineLength.
        /// </summary>
        private const int mciMachineSection = 2;
        private const int mciMachineLength = 4;

        // Length Constants

        private const int mciShortLength = 2;
        private const int mciCommandLength = 1;
        /// <summary>
        /// Packed plaintext size: one command byte, two day bytes and four name bytes; DES padding
        /// makes it the eight-byte mciEncryptedLength block.
        /// </summary>
        private const int mciEncryptLength = 7;
        private const int mciEncryptedLength = 8;
        private const int mciFullLength = 10;

        /// <summary>
        /// Mask passed to ByteConvert.BCC so the check value fits the two bytes appended after the
        /// cipher block.
        /// </summary>
        private const long mclBCCMask = 0xffff;

        // Cryptographic Values

        private byte[] mbyKey;
        private byte[] mbyIV;
        /// <summary>
        /// Day zero for GetDays and GetDate; every day count inside a code is relative to it.
        /// </summary>
        private DateTime mdEpoch;

        // Never Expire Date

        public DateTime NeverExpire;

        /// <summary>
        /// Length of a code without dashes; ValidateAuth and both PutAuthString overloads reject
        /// any other length.
        /// </summary>
        public const int KeyLength = 20;

        // Product Struct
        public struct ProductStruct
        {

            public byte byCode;
            public string sDescription;

            public ProductStruct(byte Code, string Description)
            {
                this = default(ProductStruct);
                byCode = Code;
                sDescription = Description;
            }

            /// <summary>
            /// Returns the description, so anything that shows the struct as text shows the product
            /// name.
            /// </summary>
            public override string ToString()
            {
                return sDescription;
            }
        }

        // Defined Products

        public readonly ProductStruct[] Products;

        /// <summary>
        /// Values 0 and 1 match the positions of the two entries in Products, while the codes
        /// written into keys are their byCode values 1 and 2.
        /// </summary>
        public const int ProductLoadBank = 0;
        public const int ProductDyno = 1;

        // Exception Codes

        public const string ExWrongLength = "eAuthLength";
        /// <summary>
        /// Message strings passed to AuthoriseException so callers can tell which check failed.
        /// </summary>
        public const string ExWrongMachine = "eAuthMachine";
        public const string ExBCC = "eAuthBCC";
        public const string ExMissmatchProduct = "eAuthProductMissmatch";
        public const string ExMissmatchCommand = "eAuthCommandMissmatch";

        // Authorisation Information Structure

        private struct AuthInfoStruct
        {

            /// <summary>
            /// One byte holding both the Command and Product fields; Encrypt and Decrypt move it
            /// whole through CommandByte.
            /// </summary>
            private byte byCommand;
            public int iDays;
            public string sMachineName;

            // Command Byte

            internal byte CommandByte
            {
                get
                {
                    return byCommand;
                }
                set
                {
                    byCommand = value;
                }
            }

            // Type Values

            public enum CommandType : byte
            {
                Register = 0,
                Request = 1,
                AllowAccess = 2
            }

            // Command Byte

            public byte Command
            {
                get
                {
                    // ByteConvert works on byte arrays, so the byte is wrapped in a one-element
                    // array and the field with descriptor 0, 2 is read from it.
                    byte[] byValue = new byte[1];
                    byValue[0] = byCommand;
                    return (byte)ByteManip.ByteConvert.GetValue(new ByteConvert.ByteValueStruct(
                        mciCommandLoc, 0, 2, "Command"), byValue);
                }
                set
                {
                    // Starting from the current byte lets SetValue change only this field while
                    // the Product bits already stored are carried back.
                    byte[] byValue = new byte[1];
                    byValue[0] = byCommand;
                    ByteManip.ByteConvert.SetValue(new ByteConvert.ByteValueStruct(
                        mciCommandLoc, 0, 2, "Command"), ref byValue, value);
                    byCommand = byValue[0];
                }
            }

            // Product Value

            public byte Product
            {
                get
                {
                    // Same shared byte, read with descriptor 2, 6; setting Command then Product,
                    // as the generators do, keeps both.
                    byte[] byValue = new byte[1];
                    byValue[0] = byCommand;
                    return (byte)ByteManip.ByteConvert.GetValue(new ByteConvert.ByteValueStruct(
                        mciCommandLoc, 2, 6, "Product"), byValue);
                }
                set
                {
                    byte[] byValue = new byte[1];
                    byValue[0] = byCommand;
                    ByteManip.ByteConvert.SetValue(new ByteConvert.ByteValueStruct(
                        mciCommandLoc, 2, 6, "Product"), ref byValue, value);
                    byCommand = byValue[0];
                }
            }

            // ToString


            public override string ToString()
            {

                // Prints the raw byte in hex, so Command and Product appear combined.
                return "Command: " + byCommand.ToString("x") + " Days: " + iDays + " Machine Name: " + sMachineName;

            }

        }

        // Constructor

        public Authorise()
        {

            // Setup Keys

            mbyKey = new byte[8] { 1, 2, 3, 4, 5, 6, 7, 8 };
            // Codes decode only with the same key and IV that encoded them.
            mbyIV = new byte[8] { 83, 73, 71, 77, 65, 0, 1, 2 };

            // Epoch

            mdEpoch = new DateTime(2004, 1, 1);
            NeverExpire = new DateTime(3000, 1, 1);

            // Products

            Products = new ProductStruct[] { 
			new ProductStruct(1, "Sigma Load Bank Setup"), 
			new ProductStruct(2, "Sigma DynaTest")};
        }

        // Generate Request Code
        public string GenerateRequestCode(ProductStruct Product)
        {

            // Request contents: today's day number, this machine's name (shortened later by
            // Encrypt), the Request command and the product code.
            AuthInfoStruct Auth = new AuthInfoStruct();

            Auth.iDays = GetDays(DateAndTime.Today);
            Auth.sMachineName = Environment.MachineName;
            Auth.Command = (byte)AuthInfoStruct.CommandType.Request;
            Auth.Product = Product.byCode;

            // Returned already split into dashed groups; GetAuthString strips them before the code
            // can be decoded.
            return PutAuthString(Encrypt(Auth));

        }

        // Generate Authoristion Key

        public string GenerateAuthKey(ProductStruct Product, string AuthCode, bool AuthExpiry, DateTime AuthDate, bool RegistrationOnly,
        ref string LogString)
        {

            // Days from today to the chosen date, or mciNeverDays + 1 as the marker the log uses
            // for a permanent key.
            int iExpiry;

            // Decrypt key

            AuthInfoStruct AuthRequest = ValidateAuth(Product, AuthCode, true);

            // Calculate Expiry

            AuthInfoStruct Auth = new AuthInfoStruct();

            if (!AuthExpiry)
            {
                iExpiry = mciNeverDays + 1;
                Auth.iDays = mciNeverDays;
            }
            else
            {

                // The period is counted from today but added to the request's day, so expiry is
                // measured from when the request was made. Example: request on day 100, key made
                // on day 105 for day 135 gives iExpiry 30 and Auth.iDays 130.
                iExpiry = GetDays(AuthDate.Date) - GetDays(DateAndTime.Today);

                Auth.iDays = AuthRequest.iDays + iExpiry;

            }

            // Already the four-character decoded form, so Encrypt's GetAuthMachine returns it
            // unchanged.
            Auth.sMachineName = AuthRequest.sMachineName;

            // Command

            if (RegistrationOnly)
            {
                // A Register key passes validation but never sets Authorised in ValidateAuthKey.
                Auth.Command = (byte)AuthInfoStruct.CommandType.Register;
            }
            else
            {
                Auth.Command = (byte)AuthInfoStruct.CommandType.AllowAccess;
            }

            Auth.Product = Product.byCode;

            string KeyString = Encrypt(Auth);

            // Tab-separated log line; Expiry is computed the same way as Auth.iDays.
            LogString = Auth.sMachineName.Trim() + '\t'
                + (iExpiry == mciNeverDays + 1 ? "Permanent" : iExpiry + " Days") + '\t'
                + "Code:" + PutAuthString(AuthCode) + '\t'
                + "Generated:" + GetDate(AuthRequest.iDays).ToShortDateString() + '\t'
                + "Expiry:" + (iExpiry == mciNeverDays + 1 ? "None" : GetDate(AuthRequest.iDays + iExpiry).ToShortDateString()) + '\t'
                + "Key:" + PutAuthString(KeyString) + " Registration Only:" + RegistrationOnly;

            // Returned without dashes, unlike GenerateRequestCode.
            return KeyString;

        }

        // Validate Authorisation Code

        public DateTime ValidateAuthCode(ProductStruct Product, string AuthCode)
        {

            // Passing true requires a Request command, so this returns the day a request code was
            // generated.
            AuthInfoStruct Auth = ValidateAuth(Product, AuthCode, true);

            return GetDate(Auth.iDays);

        }

        // Validate Authorisation Key

        public bool ValidateAuthKey(ProductStruct Product, string AuthCode)
        {
            // Placeholders for the ref outputs of the full overload, which this overload discards.
            bool Dummy1 = false;
            bool Dummy2 = false;
            bool Dummy3 = false;
            DateTime Dummy4 = default(DateTime);

            return ValidateAuthKey(Product, AuthCode, ref Dummy1, ref Dummy2, ref Dummy3, ref Dummy4);
        }

        /// <summary>
        /// Returns true whenever it returns at all; every failure, including a wrong machine, is
        /// thrown, and the ref flags carry the real outcome.
        /// </summary>
        public bool ValidateAuthKey(ProductStruct Product, string AuthCode, ref bool Authorised, ref bool RegisterOnly,
        ref bool TimeLimited, ref DateTime ExpiryDate)
        {

            bool Result = false;

            // Outputs start pessimistic so a key that only registers leaves Authorised false.
            Authorised = false;
            RegisterOnly = true;
            ExpiryDate = DateTime.MinValue;
            TimeLimited = true;

            // Decrypt Key

            AuthInfoStruct Auth = ValidateAuth(Product, AuthCode, false);

            // Check Machine Name

            if (string.Compare(Auth.sMachineName, GetAuthMachine(Environment.MachineName), true) == 0)
            {

                // Check For Infinite Authorisation

                if (Auth.iDays == mciNeverDays)
                {
                    // Permanent key: ExpiryDate stays DateTime.MinValue.
                    TimeLimited = false;
                    if (Auth.Command == (byte)AuthInfoStruct.CommandType.AllowAccess)
                    {
                        Authorised = true;
                        RegisterOnly = false;
                    }
                }

                else
                {
                    // Get Expiry Date

                    ExpiryDate = GetDate(Auth.iDays);

                    // A dated Register key reports its expiry but stays RegisterOnly and not
                    // authorised.
                    if (Auth.Command == (byte)AuthInfoStruct.CommandType.AllowAccess)
                    {
                        RegisterOnly = false;

                        // Check Expiry

                        if (DateTime.Compare(ExpiryDate, DateAndTime.Today) >= 0)
                        {
                            // Comparing with >= 0 keeps the key valid through its expiry day
                            // itself.
                            Authorised = true;
                        }
                    }
                }

                // Reached only when the decoded four-character name equals this machine's,
                // compared ignoring case.
                Result = true;
            }
            else
            {
                throw new AuthoriseException(ExWrongMachine);
            }

            return Result;

        }

        // Decrypt Authorisation String

        private AuthInfoStruct ValidateAuth(ProductStruct Product, string AuthCode, bool AuthRequest)
        {

            AuthInfoStruct Auth;

            // Decode

            if (!Information.IsNothing(AuthCode) && AuthCode.Length == KeyLength)
            {

                // Decrypt throws on a bad check value before product and command are compared.
                Auth = Decrypt(AuthCode);

                // Check Product

                if (Auth.Product != Product.byCode)
                {
                    throw new AuthoriseException(ExMissmatchProduct);
                }

                // Check Command

                if (AuthRequest && Auth.Command != (byte)AuthInfoStruct.CommandType.Request ||
                    !AuthRequest && Auth.Command == (byte)AuthInfoStruct.CommandType.Request)
                {
                    // A Request code passes only where a request is expected, and other commands
                    // only where it is not, so a request cannot serve as a key.
                    throw new AuthoriseException(ExMissmatchCommand);
                }

            }
            else
            {
                // Covers null and any other length, including a code still holding its dashes.
                throw new AuthoriseException(ExWrongLength);
            }

            return Auth;

        }


        // Encrypt Authorisation Information

        private string Encrypt(AuthInfoStruct Auth)
        {

            // Variables

            byte[] byPackedAuth = new byte[mciEncryptLength];

            ASCIIEncoding AE = new ASCIIEncoding();
            string sMachineName;

            // Pack Data

            byPackedAuth[mciCommandLoc] = Auth.CommandByte;

            // BitConverter gives the low byte first on little-endian machines, so the day count is
            // stored high byte first; bytes above the second are dropped.
            byte[] byDays = BitConverter.GetBytes(Auth.iDays);

            byPackedAuth[mciDaysLoc] = byDays[1];
            byPackedAuth[mciDaysLoc + 1] = byDays[0];

            sMachineName = GetAuthMachine(Auth.sMachineName);

            // ASCII bytes of the four-character name fill the last four slots; non-ASCII
            // characters become question marks.
            Array.Copy(AE.GetBytes(sMachineName), 0, byPackedAuth, mciMachineLoc, mciMachineLength);

            // Encrypt
            // Convert To Hex String
            return ByteConvert.ToHexString(BCCSet(EncryptData(byPackedAuth, mbyKey, mbyIV)));

        }

        // Dencrypt Authorisation Information

        private AuthInfoStruct Decrypt(string Source)
        {

            // Variables

            byte[] byEncrypted = new byte[mciEncryptedLength];
            byte[] byUnEncrypted;

            ASCIIEncoding AE = new ASCIIEncoding();

            byte[] byMachineName = new byte[mciMachineLength];

            AuthInfoStruct Auth = new AuthInfoStruct();

            // Unpack From Hex String

            byte[] byFullSource = ByteConvert.FromHexString(Source);

            // Test BCC

            if (!BCCTest(byFullSource))
            {

                throw new AuthoriseException(ExBCC);

            }

            // Only the first eight bytes are ciphertext; the last two held the check value just
            // tested.
            Array.Copy(byFullSource, 0, byEncrypted, 0, mciEncryptedLength);

            // Decrypt

            byUnEncrypted = DecryptData(byEncrypted, mbyKey, mbyIV);

            // Unpack

            Auth.CommandByte = byUnEncrypted[mciCommandLoc];

            // Reads the two day bytes in the high-first order Encrypt wrote them.
            Auth.iDays = ByteConvert.ToInt(byUnEncrypted, mciDaysLoc, mciShortLength);

            Array.Copy(byUnEncrypted, mciMachineLoc, byMachineName, 0, mciMachineLength);

            Auth.sMachineName = AE.GetString(byMachineName);

            return Auth;

        }

        // Encrypt Text 

        public string EncryptString(string Source)
        {

            // Variables

            ASCIIEncoding AE = new ASCIIEncoding();

            // Convert To Hex String

            return ByteConvert.ToHexString(EncryptData(AE.GetBytes(Source.TrimEnd()), mbyKey, mbyIV));
        }

        // Dencrypt Text

        public string DecryptString(string Source)
        {

            // Variables

            ASCIIEncoding AE = new ASCIIEncoding();
            byte[] byUnEncrypted;

            // Pack From Hex String

            byUnEncrypted = DecryptData(ByteConvert.FromHexString(Source), mbyKey, mbyIV);


            // The decrypt buffer is longer than the plaintext, so its trailing zero bytes are
            // trimmed; trailing whitespace was already dropped by EncryptString.
            return AE.GetString(byUnEncrypted).TrimEnd('\0');

        }

        // Encrypt Data

        private static byte[] EncryptData(byte[] toEncrypt, byte[] CryptKey, byte[] CryptIV)
        {

            // KeySize and BlockSize are both 64 bits for DES, using the provider's default mode
            // and padding.
            var des = new DESCryptoServiceProvider();

            des.KeySize = mciKeySize;
            des.BlockSize = mciIVSize;

            ICryptoTransform ct = des.CreateEncryptor(CryptKey, CryptIV);

            MemoryStream ms = new MemoryStream();
            CryptoStream cs = new CryptoStream(ms, ct, CryptoStreamMode.Write);

            cs.Write(toEncrypt, 0, toEncrypt.Length);
            // Writes the padded final block; the seven-byte packed record becomes exactly eight
            // bytes.
            cs.FlushFinalBlock();

            return ms.ToArray();

        }

        // Decrypt Data

        private static byte[] DecryptData(byte[] toDecrypt, byte[] CryptKey, byte[] CryptIV)
        {

            // Variables

            ICryptoTransform ct;
            MemoryStream ms;
            // One byte longer than the ciphertext; the shorter plaintext is left followed by
            // zeros.
            byte[] decrypted = new byte[toDecrypt.Length + 1];

            var des = new DESCryptoServiceProvider();

            des.KeySize = mciKeySize;
            des.BlockSize = mciIVSize;

            ct = des.CreateDecryptor(CryptKey, CryptIV);

            ms = new MemoryStream(toDecrypt);

            CryptoStream cs = new CryptoStream(ms, ct, CryptoStreamMode.Read);
            cs.Read(decrypted, 0, decrypted.Length);

            ms.Close();

            return decrypted;

        }

        // Calculate And Append BCC

        private static byte[] BCCSet(byte[] ByteList)
        {

            // Variables

            byte[] WordResult;
            byte[] Sum = new byte[ByteList.Length + 2];

            Array.Copy(ByteList, 0, Sum, 0, ByteList.Length);

            WordResult = BitConverter.GetBytes(ByteConvert.BCC(ByteList, mclBCCMask));

            // Stores the masked BCC high byte first, the order BCCTest reads back with ToInt.
            Sum[ByteList.Length] = WordResult[1];
            Sum[ByteList.Length + 1] = WordResult[0];

            return Sum;

        }

        // Test BCC

        private static bool BCCTest(byte[] ByteList)
        {

            // Variables

            int Expected;
            // Every byte except the last two, which hold the stored value.
            byte[] Check = new byte[ByteList.Length - 2];

            Array.Copy(ByteList, 0, Check, 0, Check.Length);

            int Found = (int)ByteConvert.BCC(Check, mclBCCMask);

            Expected = ByteConvert.ToInt(ByteList, ByteList.Length - 2, 2);

            return Found == Expected;

        }

        // Date Conversion Functions

        private int GetDays(DateTime DateToConvert)
        {
            // Rounds to the nearest whole day, so a time more than half a day past midnight counts
            // as the next day; ten days after the epoch gives 10.
            return (int)Math.Round((DateToConvert.Ticks - mdEpoch.Ticks) / (double)mclOneDay);
        }

        private DateTime GetDate(int Days)
        {
            // Inverse of GetDays for whole days.
            return mdEpoch.AddDays(Days);
        }

        private string GetAuthMachine(string MachineName)
        {

            string Result;

            // Longer names keep their first two and last two characters: ABCDEFGHIJK becomes ABJK.
            if (MachineName.Length > mciMachineLength)
            {

                Result = MachineName.Substring(0, mciMachineSection);

                Result += MachineName.Substring(MachineName.Length - mciMachineSection, mciMachineSection);

            }
            else if (MachineName.Length < mciMachineLength)
            {
                // Shorter names are left-padded with spaces, so every result is four characters.
                Result = MachineName.PadLeft(mciMachineLength);
            }
            else
            {
                Result = MachineName;
            }

            return Result;

        }

        // Convert Dynamic String To Auth String

        public static string GetAuthString(Control Control)
        {

            // Removes the display dashes so the code can pass the KeyLength check.
            return Control.Text.Replace("-", "");

        }

        // Convert Auth String To Dynamic String

        public static void PutAuthString(string AuthString, Control Control)
        {

            if (!Information.IsNothing(AuthString) && AuthString.Length == KeyLength)
            {

                // Five groups of four characters joined by dashes.
                Control.Text = AuthString.Substring(0, 4) + "-" + AuthString.Substring(4, 4) + "-"
                    + AuthString.Substring(8, 4) + "-" + AuthString.Substring(12, 4) + "-"
                    + AuthString.Substring(16, 4);

            }
            else
            {

                // Input of any other length clears the control.
                Control.Text = null;

            }
        }

        // Convert Auth String To Dynamic String

        public static string PutAuthString(string AuthString)
        {

            string AuthStr = string.Empty;

            if (!Information.IsNothing(AuthString) && AuthString.Length == KeyLength)
            {

                AuthStr = AuthString.Substring(0, 4) + "-" + AuthString.Substring(4, 4) + "-"
                    + AuthString.Substring(8, 4) + "-" + AuthString.Substring(12, 4) + "-"
                    + AuthString.Substring(16, 4);

            }

            // Invalid input returns an empty string rather than null.
            return AuthStr.Trim();
        }
    }
}
