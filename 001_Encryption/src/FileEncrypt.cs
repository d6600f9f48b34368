/*
 * Encrypts and decrypts files with keys given as strings, which are turned into bytes by UTF-16
 * encoding. EncryptData and DecryptData stream whole files through the algorithm that
 * SymmetricAlgorithm.Create returns, 1000 bytes at a time. Encrypt and Decrypt instead carry a
 * single string through DES. DesKey and DesIV hold the shared state and must be set before any of
 * these calls.
 */
using System.IO;
using System.Text;
using System.Security.Cryptography;

namespace Encryption
{
	public class FileCryptoContainer
	{
		public FileCryptoContainer()
		{
		}

		public class FileEncrypt
		{
			private string desKey;
			private string desIV;

			public string DesKey
			{
				set {desKey = value;}
			}
			public string DesIV
			{
				set {desIV = value;}
			}


			/// <summary>
			/// UTF-16 gives two bytes per character, so a four-character key yields the eight bytes
			/// that DES needs.
			/// </summary>
			private byte [] ConvertStringToByteArray (string s)
			{
				return (new UnicodeEncoding ()).GetBytes (s);
			}

			public long EncryptData (string inName, string outName)
			{
				FileStream fin = new FileStream (inName, FileMode.Open, FileAccess.Read);
				FileStream fout = new FileStream (outName, FileMode.OpenOrCreate, FileAccess.Write);
				// OpenOrCreate keeps an existing file's length, so truncating here stops stale
				// bytes from trailing a shorter output.
				fout.SetLength (0);
				byte [] bin = new byte [1000];
				long rdlen = 0;
				int len;

				byte [] buffKey = ConvertStringToByteArray (desKey);
				byte [] buffIV = ConvertStringToByteArray (desIV);

				SymmetricAlgorithm algorithm = SymmetricAlgorithm.Create ();
				CryptoStream encStream;
				// If the key or IV length does not suit the algorithm, the encryptor cannot be
				// built, and the method closes both files and returns 0.
				try
				{
					encStream = new CryptoStream (fout, 
												  algorithm.CreateEncryptor (buffKey, buffIV), 
												  CryptoStreamMode.Write);
				}
				catch
				{
					fout.Close ();
					fin.Close ();
					return rdlen;
				}

				// The loop ends on the first short read: a 2500-byte file reads 1000, 1000 and 500
				// and returns 2500. That is the count of plain bytes read, not of cipher bytes
				// written.
				while (true)
				{
					len = fin.Read (bin, 0, 1000);
					encStream.Write (bin, 0, len);
					rdlen += len;
					if (len < 1000)
					{
						break;
					}
				}
				// Closing the crypto stream writes the final padded block, so it must come before
				// the file handles close.
				encStream.Close ();
				fout.Close ();
				fin.Close ();
				return rdlen;
			}

			public long DecryptData (string inName, string outName)
			{
				FileStream fin = new FileStream (inName, FileMode.Open, FileAccess.Read);
				FileStream fout = new FileStream (outName, FileMode.OpenOrCreate, FileAccess.Write);
				fout.SetLength (0);
				byte [] bin = new byte [1000];
				long rdlen = 0;              
				int len;

				byte [] buffKey = ConvertStringToByteArray (desKey);
				byte [] buffIV = ConvertStringToByteArray (desIV);
   
				SymmetricAlgorithm algorithm = SymmetricAlgorithm.Create ();
				CryptoStream decStream;
				try
				{
					decStream = new CryptoStream (fin, 
												  algorithm.CreateDecryptor (buffKey, buffIV), 
												  CryptoStreamMode.Read);
				}
				catch
				{
					fout.Close ();
					fin.Close ();
					return rdlen;
				}

				try
				{
					while (true)
					{
						// Here the count is of decrypted bytes, so padding removed at the end is
						// not counted.
						len = decStream.Read (bin, 0, 1000);
						fout.Write (bin, 0, len);
						rdlen += len;
						if (len < 1000)
						{
							break;
						}
					}
					decStream.Close ();
				}
				finally
				{
					fout.Close ();
					fin.Close ();
				}
				return rdlen;
			}

			/***********************************
			* base on the string and the filestream
			***********************************/
			public void Encrypt (string strinput, string outName)
			{
				// Create truncates any existing file.
				FileStream fout = new FileStream (outName, FileMode.Create, FileAccess.Write);
				//transform
				byte [] strbytes = this.ConvertStringToByteArray (strinput);
				byte [] key = this.ConvertStringToByteArray (desKey);
				byte [] iv = this.ConvertStringToByteArray (desIV);

				//DES algorithm
				DESCryptoServiceProvider des = new DESCryptoServiceProvider ();
				try
				{
					ICryptoTransform desencrypt = des.CreateEncryptor (key, iv);
					CryptoStream cryptostreamEncr = new CryptoStream (fout, desencrypt, CryptoStreamMode.Write);
					cryptostreamEncr.Write (strbytes, 0 , strbytes.Length);
					cryptostreamEncr.Close ();
				}
				finally
				{
					fout.Close ();
				}
			}

			public string Decrypt (FileStream fsread)
			{
				byte [] key = this.ConvertStringToByteArray (desKey);
				byte [] iv = this.ConvertStringToByteArray (desIV);
				DESCryptoServiceProvider des = new DESCryptoServiceProvider ();

				ICryptoTransform desdecrypt = des.CreateDecryptor (key, iv);
				CryptoStream cryptostreamDecr = new CryptoStream (fsread, desdecrypt, CryptoStreamMode.Read);
				// Reads with the same UTF-16 encoding that Encrypt used. fsread is not closed
				// here, so the caller still owns it.
				StreamReader sread = new StreamReader (cryptostreamDecr, new UnicodeEncoding ());
				return sread.ReadToEnd ();
			}
		}
	}
}
