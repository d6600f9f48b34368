/*
 * Each test instance gets its own random temp directory, which Dispose deletes with everything in
 * it. The tests round-trip a file and a text through the crypto class, and check that a
 * one-character key returns 0 and empties the output.
 */
using System;
using System.IO;
using Encryption;
using Xunit;

public class FileEncryptTests : IDisposable
{
	readonly string dir = Path.Combine (Path.GetTempPath (), Path.GetRandomFileName ());

	public FileEncryptTests () { Directory.CreateDirectory (dir); }

	public void Dispose () { Directory.Delete (dir, true); }

	static FileCryptoContainer.FileEncrypt Crypto (string key, string iv)
	{
		FileCryptoContainer.FileEncrypt crypto = new FileCryptoContainer.FileEncrypt ();
		crypto.DesKey = key;
		crypto.DesIV = iv;
		return crypto;
	}

	[Fact]
	public void FileEncryptsToOtherBytesAndDecryptsBack ()
	{
		// 3457 bytes is not a whole multiple of 1000 or of 8, and the fixed seed gives the same
		// data on every run.
		byte [] data = new byte [3 * 1000 + 457];
		new Random (7).NextBytes (data);
		string plain = Path.Combine (dir, "plain"), secret = Path.Combine (dir, "secret"), back = Path.Combine (dir, "back");
		File.WriteAllBytes (plain, data);
		// back starts out longer than the data, so the final equality holds only if DecryptData
		// leaves no stale bytes past the plaintext.
		File.WriteAllBytes (back, new byte [5000]);

		Assert.Equal (data.Length, Crypto ("key16chars-long!", "8charsIV").EncryptData (plain, secret));
		byte [] encrypted = File.ReadAllBytes (secret);
		Assert.NotEqual (data, encrypted);

		Assert.Equal (data.Length, Crypto ("key16chars-long!", "8charsIV").DecryptData (secret, back));
		Assert.Equal (data, File.ReadAllBytes (back));
	}

	[Fact]
	public void TextWrittenWithEncryptComesBackFromDecrypt ()
	{
		string file = Path.Combine (dir, "text");
		Crypto ("k3y!", "iv42").Encrypt ("Salaam, 1444/09/29", file);
		Assert.DoesNotContain ("Salaam", File.ReadAllText (file));
		using (FileStream fin = new FileStream (file, FileMode.Open, FileAccess.Read))
			Assert.Equal ("Salaam, 1444/09/29", Crypto ("k3y!", "iv42").Decrypt (fin));
	}

	[Fact]
	public void RefusedKeyReturnsZeroAndLeavesOutputEmpty ()
	{
		string plain = Path.Combine (dir, "plain"), secret = Path.Combine (dir, "secret");
		File.WriteAllBytes (plain, new byte [1500]);
		// secret starts with 64 bytes, so a length of 0 shows the output was emptied, not left as
		// it was.
		File.WriteAllBytes (secret, new byte [64]);
		Assert.Equal (0, Crypto ("k", "8charsIV").EncryptData (plain, secret));
		Assert.Equal (0, new FileInfo (secret).Length);
	}
}
