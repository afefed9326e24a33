/*
 * Encodes and decodes strings by a fixed substitution over digits and A–F, by mixing coded
 * characters with runs of coded random digits, by Base64 number tokens and by DES with Base64
 * text. It also slices fields out of a fixed-layout cipher string. CodeDateTime emits 56-character
 * blocks that GetDateTime and Decoded read back at fixed offsets. The GetMaxUserValue methods read
 * 8-character CodedInt32 tokens placed after a 160-character prefix. Base64 output swaps '+' for a
 * space, and the readers swap it back before decoding.
 */
using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;

namespace Honeycomb.Shared
{
    /// <summary>
    ///     功能: 编、解码字符串.
    /// </summary>
    public class CodedHelper
    {
        #region Static Fields

        private static readonly Random ro = new Random();
        /// <summary>
        /// The one-argument Encrypt and Decrypt use this key. It also serves as the DES IV, so its
        /// ASCII bytes must be exactly 8 long.
        /// </summary>
        private static string sKeyDefault = "CHANGEME";

        #endregion

        #region Public Methods and Operators

        /// <summary>
        /// Each digit and each letter A–F, in either case, becomes a fixed capital letter; other
        /// characters are copied unchanged. None of the output letters is itself a digit or A–F, so
        /// the plain ifs substitute a character at most once. Example: "12" becomes "WQ".
        /// </summary>
        public static string Coded(string str)
        {
            var cryptoStr = "";
            var cryptoChars = str.ToCharArray();
            int i;
            var loopTo = str.Length;
            for (i = 0; i < loopTo; i++)
            {
                // 0-9加密
                if (cryptoChars[i] == '0') cryptoChars[i] = 'S';

                if (cryptoChars[i] == '1') cryptoChars[i] = 'W';

                if (cryptoChars[i] == '2') cryptoChars[i] = 'Q';

                if (cryptoChars[i] == '3') cryptoChars[i] = 'X';

                if (cryptoChars[i] == '4') cryptoChars[i] = 'P';

                if (cryptoChars[i] == '5') cryptoChars[i] = 'M';

                if (cryptoChars[i] == '6') cryptoChars[i] = 'V';

                if (cryptoChars[i] == '7') cryptoChars[i] = 'H';

                if (cryptoChars[i] == '8') cryptoChars[i] = 'I';

                if (cryptoChars[i] == '9') cryptoChars[i] = 'Z';

                if (cryptoChars[i] == 'A' || cryptoChars[i] == 'a') cryptoChars[i] = 'T';

                if (cryptoChars[i] == 'B' || cryptoChars[i] == 'b') cryptoChars[i] = 'Y';

                if (cryptoChars[i] == 'C' || cryptoChars[i] == 'c') cryptoChars[i] = 'G';

                if (cryptoChars[i] == 'D' || cryptoChars[i] == 'd') cryptoChars[i] = 'K';

                if (cryptoChars[i] == 'E' || cryptoChars[i] == 'e') cryptoChars[i] = 'L';

                if (cryptoChars[i] == 'F' || cryptoChars[i] == 'f') cryptoChars[i] = 'N';

                cryptoStr += cryptoChars[i];
            }

            return cryptoStr;
        }

        /// <summary>
        /// Reverses Coded's output letters and passes any other character through. A round trip
        /// restores the input only if it held just digits and A–F, because Coded leaves letters
        /// such as S untouched. Lowercase a–f come back upper-case.
        /// </summary>
        private static string DecodedInter(string str)
        {
            var cryptoStr = "";
            var cryptoChars = str.ToCharArray();
            int i;
            var loopTo = str.Length;
            for (i = 0; i < loopTo; i++)
            {
                // 0-9解密
                if (cryptoChars[i] == 'S') cryptoChars[i] = '0';

                if (cryptoChars[i] == 'W') cryptoChars[i] = '1';

                if (cryptoChars[i] == 'Q') cryptoChars[i] = '2';

                if (cryptoChars[i] == 'X') cryptoChars[i] = '3';

                if (cryptoChars[i] == 'P') cryptoChars[i] = '4';

                if (cryptoChars[i] == 'M') cryptoChars[i] = '5';

                if (cryptoChars[i] == 'V') cryptoChars[i] = '6';

                if (cryptoChars[i] == 'H') cryptoChars[i] = '7';

                if (cryptoChars[i] == 'I') cryptoChars[i] = '8';

                if (cryptoChars[i] == 'Z') cryptoChars[i] = '9';

                if (cryptoChars[i] == 'T') cryptoChars[i] = 'A';

                if (cryptoChars[i] == 'Y') cryptoChars[i] = 'B';

                if (cryptoChars[i] == 'G') cryptoChars[i] = 'C';

                if (cryptoChars[i] == 'K') cryptoChars[i] = 'D';

                if (cryptoChars[i] == 'L') cryptoChars[i] = 'E';

                if (cryptoChars[i] == 'N') cryptoChars[i] = 'F';

                cryptoStr += cryptoChars[i];
            }

            return cryptoStr;
        }

        /// <summary>
        /// Builds 56 characters as coded six-digit random runs, each followed by one coded date
        /// character. The year sits at offsets 6, 13, 20 and 27, the month at 34 and 41, and the
        /// day at 48 and 55, which are the offsets GetDateTime reads.
        /// </summary>
        public static string CodeDateTime(DateTime dt)
        {
            var year = dt.Year;
            var month = dt.Month;
            var day = dt.Day;

            // The upper bound of Next is exclusive, so each value has six digits and codes to six
            // characters, which keeps the date offsets fixed.
            var strAddon1 = ro.Next(100000, 999999);
            var strAddon2 = ro.Next(200000, 999999);
            var strAddon3 = ro.Next(200000, 999999);
            var strAddon4 = ro.Next(200000, 999999);
            var strAddon5 = ro.Next(200000, 999999);
            var strAddon6 = ro.Next(200000, 999999);
            var strAddon7 = ro.Next(200000, 999999);
            var strAddon8 = ro.Next(200000, 999999);
            var strAddon9 = ro.Next(200000, 999999);

            var iAddon1 = Coded(strAddon1.ToString());
            var iAddon2 = Coded(strAddon2.ToString());
            var iAddon3 = Coded(strAddon3.ToString());
            var iAddon4 = Coded(strAddon4.ToString());
            var iAddon5 = Coded(strAddon5.ToString());
            var iAddon6 = Coded(strAddon6.ToString());
            var iAddon7 = Coded(strAddon7.ToString());
            var iAddon8 = Coded(strAddon8.ToString());
            var iAddon9 = Coded(strAddon9.ToString());

            var tbYear = Coded(year.ToString());

            // The year needs four digits; a year below 1000 makes Substring(3, 1) throw.
            var iYear1 = tbYear.Substring(0, 1);
            var iYear2 = tbYear.Substring(1, 1);
            var iYear3 = tbYear.Substring(2, 1);
            var iYear4 = tbYear.Substring(3, 1);

            var tbMonthChars = month.ToString();
            // Padding makes month and day fill two slots each; for example, March becomes "03".
            if (tbMonthChars.Length == 1) tbMonthChars = "0" + tbMonthChars;
            var tbMonth = Coded(tbMonthChars);
            var iMonth1 = tbMonth.Substring(0, 1);
            var iMonth2 = tbMonth.Substring(1, 1);

            var strDay = day.ToString();
            if (strDay.Length == 1) strDay = "0" + strDay;

            var tbDay = Coded(strDay);
            var iDay1 = tbDay.Substring(0, 1);
            var iDay2 = tbDay.Substring(1, 1);

            var cipher = iAddon1 + iYear1 + iAddon2 + iYear2 + iAddon3 + iYear3 + iAddon4 + iYear4 + iAddon5 + iMonth1
                         + iAddon6 + iMonth2 + iAddon7 + iDay1 + iAddon9 + iDay2;

            return cipher;
        }

        /// <summary>
        /// Formats the value to at least five digits (25 → "00025") and Base64-encodes its UTF-8
        /// bytes. Five bytes give the 8-character token that the GetMaxUserValue readers slice.
        /// Seven or more characters give a longer token.
        /// </summary>
        public static string CodedInt32(int value)
        {
            //实例化memorystream对象，从value的utf-8字节中创建非可调整大小的内存流
            var stream = new MemoryStream(Encoding.UTF8.GetBytes(value.ToString("00000")));

            // MemoryStream.ToArray still returns the bytes after Close.
            stream.Close();

            //返回转换好base-64数字字符串
            return Convert.ToBase64String(stream.ToArray()).Replace("+", " ");
        }

        /// <summary>
        /// Each input character adds six coded random digits and then itself, coded. The output is
        /// therefore seven times the input length, with the real characters at offsets 6, 13, 20
        /// and so on.
        /// </summary>
        public static string CodedOuter(string str)
        {
            var cipher = string.Empty;

            for (var i = 0; i < str.Length; ++i)
            {
                cipher = cipher + Coded(ro.Next(200000, 999999).ToString()) + Coded(str.ToCharArray()[i].ToString());
            }
            return cipher;
        }

        /// <summary>
        ///     解密
        /// </summary>
        /// <param name="str">要解密的字符串</param>
        /// <param name="dtFrom">开始时间</param>
        /// <param name="dtTo">结束时间</param>
        public static void Decoded(string str, out DateTime dtFrom, out DateTime dtTo)
        {
            // dtFrom comes from the first 56-character block and dtTo from the second, because a
            // true flag makes GetDateTime add 56.
            GetDateTime(str, out dtFrom, false);
            GetDateTime(str, out dtTo, true);
        }

        /// <summary>
        ///     根据加密字符串，返回加密的mac地址
        /// </summary>
        /// <param name="str">加密字符串</param>
        /// <param name="strMac">返回加密后的mac地址</param>
        private static void GetMacString(string str, out string strMac)
        {
            strMac = string.Empty;

            // Decodes 12 characters at offsets 112, 118, …, 178, which lie past two date blocks;
            // the input must be at least 179 characters long.
            for (var i = 0; i < 12; ++i)
            {
                strMac = strMac + DecodedInter(str.ToCharArray()[112 + i * 6].ToString());
            }
        }

        /// <summary>
        /// Eight decoded characters are parsed into year, month and day. A non-digit makes
        /// int.Parse throw, and an impossible date makes the DateTime constructor throw.
        /// </summary>
        public static void GetDateTime(string str, out DateTime dt, bool isFrom)
        {
            var iPosAdjust = 0;
            if (isFrom) iPosAdjust = 56;

            var year = int.Parse(DecodedInter(str.Substring(6 + iPosAdjust, 1) + str.Substring(13 + iPosAdjust, 1)
                                              + str.Substring(20 + iPosAdjust, 1) + str.Substring(27 + iPosAdjust, 1)));
            var month = int.Parse(DecodedInter(str.Substring(34 + iPosAdjust, 1) + str.Substring(41 + iPosAdjust, 1)));
            var day = int.Parse(DecodedInter(str.Substring(48 + iPosAdjust, 1) + str.Substring(55 + iPosAdjust, 1)));

            dt = new DateTime(year, month, day);
        }

        public static string Encrypt(string pToEncrypty)
        {
            return Encrypt(pToEncrypty, sKeyDefault);
        }

        //使用DES对字符串加密
        public static string Encrypt(string pToEncrypt, string sKey)
        {
            // DES runs in its default CBC mode with PKCS7 padding, and sKey must give 8 ASCII
            // bytes or the Key setter throws.
            using (var des = new DESCryptoServiceProvider())
            {
                var inputByteArray = Encoding.UTF8.GetBytes(pToEncrypt);
                des.Key = Encoding.ASCII.GetBytes(sKey);
                des.IV = Encoding.ASCII.GetBytes(sKey);

                var ms = new MemoryStream();
                using (var cs = new CryptoStream(ms, des.CreateEncryptor(), CryptoStreamMode.Write))
                {
                    cs.Write(inputByteArray, 0, inputByteArray.Length);
                    cs.FlushFinalBlock();
                    cs.Close();
                }

                ms.Close();

                //返回加密和Base64编码的字符串
                return Convert.ToBase64String(ms.ToArray()).Replace("+", " ");
            }
        }

        /// <summary>
        ///     根据密文获得加密的字符串
        /// </summary>
        /// <param name="strEncryptVal">密文</param>
        /// <returns>实际加密的字符串</returns>
        public static string GetEncryStringFromCipher(string strEncryptVal)
        {
            // The first 160 characters form the encrypted part; shorter input throws.
            return strEncryptVal.Substring(0, 160);
        }

        /// <summary>
        ///     根据密文获得用户数
        /// </summary>
        /// <param name="strEncryptVal">密文</param>
        /// <returns>加密的用户数</returns>
        public static int GetMaxUserValueFromCipher(string strEncryptVal)
        {
            // The value 10 is returned when the cipher ends before the first token at offset 160.
            var iRetVal = 10;

            if (strEncryptVal.Length >= 160 + 8)
            {
                var token =
                    new MemoryStream(Convert.FromBase64String(strEncryptVal
                        .Substring(160, 8).Replace(" ", "+")));
                // Undoes CodedInt32: spaces go back to '+', Base64 becomes UTF-8 text, and
                // int.Parse reads it, so "00025" yields 25. A malformed token throws instead of
                // falling back to 10.
                iRetVal = int.Parse(Encoding.UTF8.GetString(token.ToArray()));
            }

            return iRetVal;
        }

        public static int GetMaxUserValueFromCipherWG(string strEncryptVal)
        {
            var iRetVal = 10;

            // Reads the second token at characters 168–175; GetMaxUserValueFromCipherWM reads the
            // third, at 176–183.
            if (strEncryptVal.Length >= 160 + 8 * 2)
            {
                var token =
                    new MemoryStream(Convert.FromBase64String(strEncryptVal
                        .Substring(160 + 8, 8).Replace(" ", "+")));
                iRetVal = int.Parse(Encoding.UTF8.GetString(token.ToArray()));
            }

            return iRetVal;
        }

        public static int GetMaxUserValueFromCipherWM(string strEncryptVal)
        {
            var iRetVal = 10;

            if (strEncryptVal.Length >= 160 + 8 * 3)
            {
                var token =
                    new MemoryStream(Convert.FromBase64String(strEncryptVal
                        .Substring(160 + 8 * 2, 8)
                        .Replace(" ", "+")));
                iRetVal = int.Parse(Encoding.UTF8.GetString(token.ToArray()));
            }

            return iRetVal;
        }

        //使用DES来解密
        public static string Decrypt(string pToDecrypt)
        {
            return Decrypt(pToDecrypt, sKeyDefault);
        }

        //使用DES来解密
        public static string Decrypt(string pToDecrypt, string sKey)
        {
            // Bad Base64, a key that is not 8 bytes or a padding failure all end in an empty
            // string rather than an exception.
            try
            {
                var inputByteArray = Convert.FromBase64String(pToDecrypt.Replace(" ", "+"));

                using (var des = new DESCryptoServiceProvider())
                {
                    des.Key = Encoding.ASCII.GetBytes(sKey);
                    des.IV = Encoding.ASCII.GetBytes(sKey);

                    var ms = new MemoryStream();
                    var cs = new CryptoStream(ms, des.CreateDecryptor(), CryptoStreamMode.Write);
                    cs.Write(inputByteArray, 0, inputByteArray.Length);
                    try
                    {
                        // Padding is checked here, so a wrong key usually fails at this step.
                        cs.FlushFinalBlock();

                        var strRet = Encoding.UTF8.GetString(ms.ToArray());
                        cs.Close();
                        return strRet;
                    }
                    finally
                    {
                        ms.Close();
                    }
                }
            }
            catch (Exception)
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// Splits on '-' and joins parts 2, 5, 4 and 1; fewer than six parts throws. For example,
        /// "a0-b1-c2-d3-e4-f5" gives "c2f5e4b1".
        /// </summary>
        public static string GetSKey(string ipAddr)
        {
            //以'-'分割字符串
            var arrIP = ipAddr.Split('-');

            return arrIP[2] + arrIP[5] + arrIP[4] + arrIP[1];
        }

        /// <summary>
        /// Reads the whole file and maps each byte to the char with the same code from 0 to 255,
        /// giving one character per byte with no text decoding.
        /// </summary>
        public static string ReadBinaryFile(string fileName)
        {
            // 创建一个文件流
            var fs = new FileStream(fileName, FileMode.Open, FileAccess.Read);

            // 使用 BinaryReader 读取文件
            var r = new BinaryReader(fs);
            //关键, 用reader.BaseStream.Length获得流的长度,
            // 赋给初始化的byte[]
            var b = new byte[r.BaseStream.Length];
            r.BaseStream.Read(b, 0, (int)r.BaseStream.Length);

            r.Close();
            fs.Close();

            var fileHead = string.Empty;
            foreach (var t in b)
            {
                fileHead += Convert.ToChar(t).ToString();
            }

            return fileHead;
        }

        #endregion
    }
}
