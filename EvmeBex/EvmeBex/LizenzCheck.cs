/*
 * Derives a 16-character licence key from a registered name and an application name, and checks
 * keys typed with or without dashes against it; all methods but Key2StringArray are static.
 */
using System;
using System.Security.Cryptography;

namespace EvmeBex
{
	public class LizenzCheck
	{
		static string VALID_CHARS="0123456789ABCDEFGHJKLMNPQRTUVWXY";   // keine "demoniaschen" Zeichen in Schlüssel: I, O, S, Z 

		public LizenzCheck()
		{
			throw new Exception("LizenzCheck ist rein statisch zu verwenden!");
		}

		private static string MD5SUM(byte[] Text)
		{
			byte[] md5=new MD5CryptoServiceProvider().ComputeHash(Text);
			
			return BitConverter.ToString(md5).Replace("-","").ToLower();
		}

		public static string makeKey(string RegisteredName, string AppName)
		{
            // Only the name is upper-cased, so the key ignores its case but not the case of
            // AppName.
            string s=RegisteredName.ToUpper()+AppName;    // Registriername (Firma/Institution/Person) in Großbuchstaben umwandeln

            char[] chars=s.ToCharArray();
            byte[] bytes=new byte[chars.Length];

            int i=0;
            // Convert.ToByte throws OverflowException for a char above 255.
            foreach (char c in chars) bytes[i++]=Convert.ToByte(c);

			string md5;
			md5=MD5SUM(bytes);									// hex-string

			string key="";
			for (i=0; i<16; i++) 
			{
				// Each byte mod 32 indexes VALID_CHARS: hex "c7" is 199, 199 % 32 = 7, giving '7'.
				int x=byte.Parse(md5.Substring(i*2, 2),System.Globalization.NumberStyles.HexNumber)%32;   // Nur 32 Zeichen werden genutzt
				key+=VALID_CHARS.Substring(x,1);
			}
			return key;
		}
        public static bool validKey(string Key, string RegisteredName, string AppName)
        {
            // Only dashes are stripped from Key before a case-sensitive compare.
            return dashedKey2Key(Key)==makeKey(RegisteredName, AppName);
        }

        public static string dashedKey2Key(string dashedKey)
        {
            return dashedKey.Replace("-","");
        }

        public static string Key2dashedKey(string Key)
        {
            Key=dashedKey2Key(Key);
            string dashedKey="";
            for (int i=0; i<Key.Length; i++)
            {
                dashedKey+=Key.Substring(i,1);
                // A dash follows every fourth char but the last: 16 chars give four groups of
                // four, 6 chars give "ABCD-EF".
                if (i<Key.Length-1 && (i+1)%4==0) dashedKey+="-";
            }

            return dashedKey;
        }

        public string[] Key2StringArray(string Key)
        {
            return Key2dashedKey(Key).Split('-');
        }
	}
}
