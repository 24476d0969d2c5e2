/*
 * Checks license keys and supplies them to the component-model licensing hook. GetLicense tries
 * sources in order: first a key saved in the license context, then a serial number from the
 * application settings or the registry, then a trial key from the registry. Each key it accepts is
 * saved back into the context and wrapped in FullLicense or EvaluationLicense. A trial key is a
 * string of base-16 digits spelled with a custom alphabet. Offsets 0-2 hold the start day offset,
 * offset 4 the product, offsets 5-6 the length in days, and offsets 8-10 a checksum.
 */
using System;

namespace TransferStudio {

class LicenseEncoding {
	/// <summary>
	/// Reads `digits` characters from `start` as a big-endian number, where each digit's value is
	/// its position in the alphabet. For example, two characters at alphabet positions 1 and 2 give
	/// 1*16+2 = 18. A character outside the alphabet throws, and a string that is too short throws
	/// from the indexer.
	/// </summary>
	public static int MyDecode(String s, int start, int digits) {
		String encoding="78ACEHJKR34UV5WXYZ";
		int output=0;
		for (int i=start; i<start+digits; i++) {
			int val=encoding.IndexOf(s[i]);
			if (val < 0) throw new System.ArgumentException("invalid digit");
			output=output*16+val;
		}
		return output;
	}

	public static int GetEvalCodeProductCode(String code) {
		return MyDecode(code, 4, 1);
	}

	public static int GetEvalCodeDays(String code) {
		return MyDecode(code, 5, 2);
	}

	public static System.DateTime GetEvalCodeStartDate(String code) {
		System.DateTime Base=new System.DateTime(2005, 1, 1);
		return Base.AddDays(MyDecode(code, 0, 3));
	}

	public static bool IsEvalCodeValid(String code) {
		System.DateTime Base=new System.DateTime(2005, 1, 1);
		// The checksum digits must equal ((startDays*256 + days)*16 + product) mod 4093. The
		// result is always below 4093, so three base-16 digits can hold it.
		int checksum=MyDecode(code, 8, 3);
		int input=((GetEvalCodeStartDate(code).Subtract(Base).Days 
			*256+GetEvalCodeDays(code))
			*16+GetEvalCodeProductCode(code)) % 4093;

		return checksum==input;
	}

	/// <summary>
	/// Returns true only while today lies between the start date and start plus days, both ends
	/// inclusive. It returns false before the start and after the end.
	/// </summary>
	public static bool IsEvalCodeExpired(String code) {
		System.DateTime start = GetEvalCodeStartDate(code);
		int days = GetEvalCodeDays(code);
		System.DateTime today = System.DateTime.Today;

		if (today.CompareTo(start) < 0) return false;
		if (System.DateTime.Today.CompareTo(start.AddDays(days)) > 0) return false;
		return true;
	}

}

class Utilities {

	internal const String TrialKeyName="TrialKey";
	internal const String TrialExpiredErrorMessage="This trial version of Solrimex CommStudio has expired.";
	internal const String LicenseErrorMessage="Solrimex CommStudio was not properly installed.";

	/// <summary>
	/// MyEncode and MyDecode must share this alphabet for keys to round-trip.
	/// </summary>
	private static String encoding="78ACEHJKR34UV5WXYZ";

	internal static void msg(String s) {
		System.Windows.Forms.MessageBox.Show(s);
	}

	internal static Microsoft.Win32.RegistryKey GetPublicKey() {
		return Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\\Solrimex\\Licenses\\CommStudio\\Spring2007");
    }

	internal static Microsoft.Win32.RegistryKey GetVersionIndependentPublicKey() {
		return Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\\Solrimex\\Licenses\\CommStudio");
	}

	/// <summary>
	/// Builds digits from least significant upward by inserting each at the front, so the output is
	/// big-endian and zero-padded to exactly `digits` characters. For example, n=18 with two digits
	/// inserts alphabet[2] and then alphabet[1] in front of it. A value too large for the width
	/// leaves n nonzero, which throws.
	/// </summary>
	internal static String MyEncode(int n, int digits) {
		System.Text.StringBuilder s = new System.Text.StringBuilder(digits);
		while (digits > 0) {
			s.Insert(0, encoding[n%16]);
			n /= 16;
			digits--;
		}
		if (n != 0) throw new System.ArgumentException("not enough digits");
		return s.ToString();
	}

	internal static int MyDecode(String s, int start, int digits) {
		int output=0;
		// Unlike LicenseEncoding.MyDecode, a null, short or malformed key yields 0 instead of
		// throwing, so callers get a number for every input.
		if (s == null || s.Length < start + digits) return 0;
		for (int i=start; i<start+digits; i++) {
			int val=encoding.IndexOf(s[i]);
			if (val < 0) return 0;
			output=output*16+val;
		}
		return output;
	}

	internal static int GetTrialCodeProductCode(String code) {
		return MyDecode(code, 4, 1);
	}

	internal static int GetTrialCodeDays(String code) {
		return MyDecode(code, 5, 2);
	}

	internal static System.DateTime GetTrialCodeStartDate(String code) {
		System.DateTime Base=new System.DateTime(2005, 1, 1);
		return Base.AddDays(MyDecode(code, 0, 3));
	}

	/// <summary>
	/// The literal "full" is the key GetLicense saves once a serial number is accepted, so a saved
	/// key of that form returns Full at once. For any other key, a checksum mismatch gives Error.
	/// Otherwise the current time decides: within start to start plus days gives Trial, and
	/// anything else gives TrialExpired.
	/// </summary>
	internal static LicenseResult VerifyLicenseCode(String code) {
		if (code == "full") return LicenseResult.Full;

		System.DateTime Base=new System.DateTime(2005, 1, 1);
		System.DateTime start=GetTrialCodeStartDate(code);
		int days=GetTrialCodeDays(code);
		int checksum=MyDecode(code, 8, 3);
		int input=((start.Subtract(Base).Days*256+days)*16+GetTrialCodeProductCode(code)) % 4093;

		if (checksum != input) return LicenseResult.Error;
		if (DateTime.Now >= start && DateTime.Now <= start.AddDays(days)) return LicenseResult.Trial;

		return LicenseResult.TrialExpired;
	}

	/// <summary>
	/// MinValue means the dialog has not yet been shown in this process.
	/// </summary>
	internal static DateTime lastShown = DateTime.MinValue;
	internal static void ShowTrialDialog() {
		// Shows the dialog at most once a minute. If starting the tool fails for any reason, a
		// message box appears only when a message loop is running, so hosts without a UI see
		// nothing. The timestamp is updated either way.
		if (lastShown == DateTime.MinValue || lastShown.AddMinutes(1) < DateTime.Now) {
			System.Reflection.AssemblyName name=System.Reflection.Assembly.GetCallingAssembly().GetName();
			try {
				System.Diagnostics.Process.Start(GetPublicKey().GetValue("Folder").ToString()+"\\Tools\\License Wizard.exe");
			} catch (System.Exception) {
				if (System.Windows.Forms.Application.MessageLoop) {
					System.Windows.Forms.MessageBox.Show(null, "Solrimex CommStudio license not found.", "Solrimex CommStudio");
				}
			}
			lastShown = System.DateTime.Now;
		}
	}

	internal static bool VerifySerialNumber(string text) {
		int code=7003;
		return VerifySerialNumber(text, code.ToString()+@"-##@@###-#@");
	}

	/// <summary>
	/// In the mask, '#' accepts any character, '@' must equal a computed check digit, and any other
	/// character must match literally. Each check digit is computed only from positions marked '#'
	/// or holding a literal digit, so '@' positions never feed their own checksum. The modulus used
	/// for a check digit depends on its position mod 4.
	/// </summary>
	private static bool VerifySerialNumber(string Text, string Mask) {
		long CheckSum;
		int i;
		char c;

		//'check length

		if ((Mask == null) || (Text == null))
		{
			return false;
		}

		if (Text.Length != Mask.Length)
		{
			return false;
		}

		//' verify characters, ignoring the checksum digits

		for (i = 0; i < Mask.Length; i++)
		{
			switch(Mask[i]) {
				case '#':
					c = Text[i];
					break;
				case '@':
					CheckSum = 0;
					for (int j = 0; j < Mask.Length; j++)
					{
						// Folds each counted character's value above '0' into a base-9
						// accumulator, which is kept below 5535151.
						if ((Mask[j] == '#') || ((0x30 <= Mask[j]) && (Mask[j] <= 0x39)))
							CheckSum = ((CheckSum * 9) + Text[j] - 0x30) % 5535151;
					}

					switch (i % 4)
					{
						case 0:
							c = (char) (CheckSum % 129 % 10 + 0x30);
							break;
						case 1:
							c = (char) (CheckSum % 533 % 10 + 0x30);
							break;
						case 2:
							c = (char) (CheckSum % 653 % 10 + 0x30);
							break;
						default:
							c = (char) (CheckSum % 513 % 10 + 0x30);
							break;
					}
					break;
				default:
					c = Mask[i];
					break;
			}
			if (Text[i] != c)
			{
				return false;
			}
		}

		return true;
	}

}

class EvaluationLicense : System.ComponentModel.License {
	public override void Dispose() {}

	public override string LicenseKey {
		get {
			// The trial value is read from the registry on every access, and the property returns
			// null when the value is absent.
			Object o = Utilities.GetPublicKey().GetValue(Utilities.TrialKeyName);
			if (o != null) return o.ToString()
				; else return null;
		}
	}
}

class FullLicense : System.ComponentModel.License {
	public override void Dispose() {}

	public override string LicenseKey {
		get {
			return "full";
		}
	}
}

class LicenseProvider : System.ComponentModel.LicenseProvider {

	public override System.ComponentModel.License GetLicense(System.ComponentModel.LicenseContext context, System.Type type, object instance, bool allowExceptions) {
		try {
			// First asks the context for a key without naming an assembly, then falls back to the
			// entry assembly.
			String key=context.GetSavedLicenseKey(type, (System.Reflection.Assembly) null);
			if (key == null) key = context.GetSavedLicenseKey(type, System.Reflection.Assembly.GetEntryAssembly());
			if (key != null) {	// we know about this key
				switch (Utilities.VerifyLicenseCode(key)) {
					case LicenseResult.Full:
						context.SetSavedLicenseKey(type, key);
						return new FullLicense();
					case LicenseResult.Trial:
						context.SetSavedLicenseKey(type, key);
						return new EvaluationLicense();
					case LicenseResult.Error:
						if (allowExceptions) {
							throw new System.ComponentModel.LicenseException(type, this, Utilities.LicenseErrorMessage);
						} else {
							return null;
						}
					case LicenseResult.TrialExpired:
						if (allowExceptions) {
							throw new System.ComponentModel.LicenseException(type, this, Utilities.TrialExpiredErrorMessage);
						} else {
							return null;
						}
				}
			}

			// key not recognized
			string sn = System.Configuration.ConfigurationManager.AppSettings["CommStudio.SerialNumber"];
			// An empty application setting falls back to the registry serial number. A null serial
			// fails VerifySerialNumber instead of throwing.
			if (sn == null || sn == "")
				sn = Utilities.GetVersionIndependentPublicKey().GetValue("SerialNumber") as string;
			if (Utilities.VerifySerialNumber(sn)) {
				context.SetSavedLicenseKey(type, "full");
				return new FullLicense();
			}

			// With no valid saved key and no valid serial number, the registry trial key decides.
			// Any result other than Trial or TrialExpired falls into the default branch.
			key = Utilities.GetPublicKey().GetValue("TrialKey") as string;

			switch (Utilities.VerifyLicenseCode(key)) {
				case LicenseResult.Trial:
					Utilities.ShowTrialDialog();
					context.SetSavedLicenseKey(type, key);
					return new EvaluationLicense();
				case LicenseResult.TrialExpired:
					if (allowExceptions) {
						throw new System.ComponentModel.LicenseException(type, instance, Utilities.TrialExpiredErrorMessage);
					}
					return null;
				default:
					if (allowExceptions) {
						throw new System.ComponentModel.LicenseException(type, instance, Utilities.LicenseErrorMessage);
					}
					return null;
			}
		} catch (System.ComponentModel.LicenseException ex) {
			// A LicenseException thrown above is rethrown only when exceptions are allowed. Other
			// exception types pass through uncaught.
			if (allowExceptions) throw ex;
			return null;
		}
	}

}

} // end namespace
