/*
 * Reads a command word, key and IV from the command line, sets them on one FileEncrypt, and runs
 * the matching call. The file commands print the method's result, and decrypt-text prints the text
 * read back from a stream it opens.
 */
using System;
using System.IO;
using Encryption;

// The example for 001_Encryption: one command for each call of FileCryptoContainer.FileEncrypt.
static class Program
{
	static int Main (string [] args)
	{
		// decrypt-text has no output path, so it needs only four arguments; every other command
		// needs five.
		if (args.Length != 5 && !(args.Length == 4 && args [0] == "decrypt-text"))
		{
			Console.Error.WriteLine ("usage: EncryptionExample.exe encrypt-file|decrypt-file KEY IV IN OUT");
			Console.Error.WriteLine ("       EncryptionExample.exe encrypt-text KEY IV TEXT OUT");
			Console.Error.WriteLine ("       EncryptionExample.exe decrypt-text KEY IV IN");
			return 2;
		}
		FileCryptoContainer.FileEncrypt crypto = new FileCryptoContainer.FileEncrypt ();
		crypto.DesKey = args [1];
		crypto.DesIV = args [2];
		switch (args [0])
		{
			case "encrypt-file":
				Console.WriteLine (crypto.EncryptData (args [3], args [4]));
				return 0;
			case "decrypt-file":
				Console.WriteLine (crypto.DecryptData (args [3], args [4]));
				return 0;
			case "encrypt-text":
				crypto.Encrypt (args [3], args [4]);
				return 0;
			case "decrypt-text":
				// The using block closes the stream once Decrypt has returned.
				using (FileStream fin = new FileStream (args [3], FileMode.Open, FileAccess.Read))
					Console.WriteLine (crypto.Decrypt (fin));
				return 0;
		}
		Console.Error.WriteLine ("unknown command: " + args [0]);
		return 2;
	}
}
