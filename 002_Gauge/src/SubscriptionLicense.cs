/*
 * Holds one decoded component license and decides whether it may be used. LoadState has ak.a turn
 * the key into a base64 payload and reads its flag-driven fields. It may then check the machine,
 * takes caller hashes from the key's name=value data, and lets EvaluateLicense settle resultFlags.
 * stateFlags records what the key holds and what has been checked, while resultFlags holds the
 * outcome, which is 0 after a successful evaluation. Other members revalidate under a static
 * throttle, check caller hashes, build a serial and show renewal reminders.
 */
using System;
using System.IO;
using System.Globalization;
using System.Diagnostics;
using System.ComponentModel;
using System.Reflection;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using Microsoft.Win32;

internal sealed class SubscriptionLicense : License, ILicenseInfo
{
	/// <summary>
	/// IsCoveredBuild compares this with ak.a of the executing assembly. Any other value ends
	/// subscription coverage.
	/// </summary>
	internal const string ExpectedAssemblyHash = "a1878e2052c08dce";
	private const int SerialDigits = 6;
	private const string SubscriptionKeyPath = "Software\\SysaVo, Inc.\\Subscription";
	private static bool throttle;
	private Type licensedType;
	private string licenseKey;
	private iy stateFlags;
	private iy resultFlags;
	private DateTime startDate;
	private int serialNumber;
	private int periodDays;
	private int graceDays;
	private char modeCode;
	private char secondaryModeCode;
	private string effectiveLicenseKey;
	private ie keyOptions;
	private string standardLicenseKey;
	private string graceLicenseKey;
	private string productCode;
	private string licenseData;
	private string machineId;
	/// <summary>
	/// Shared by all instances and never reset, so every fifth throttled call passes.
	/// </summary>
	private static int throttleCounter;
	private string callerHash;
	private string callerAppHash;
	/// <summary>
	/// Static, so once one license matches the machine, later loads in the process skip the DRAVEVIO
	/// query.
	/// </summary>
	private static bool machineVerified = false;

	/// <summary>
	/// Any early result is ORed in before decoding, and LoadState may overwrite it later.
	/// </summary>
	public SubscriptionLicense(Type licensedType, string licenseKey, bool checkMachine, iy initialResult)
		: this(licensedType)
	{
		this.licenseKey = licenseKey;
		if (initialResult != 0)
		{
			this.resultFlags |= initialResult;
		}
		this.LoadState(checkMachine);
	}
	/// <summary>
	/// These defaults hold until a key is decoded. LoadState then sets periodDays to 0 and
	/// keyOptions to ie.a when the key lacks those fields.
	/// </summary>
	public SubscriptionLicense(Type licensedType)
	{
		this.licensedType = licensedType;
		this.resultFlags = iy.w;
		this.periodDays = 30;
		this.modeCode = 'T';
		this.secondaryModeCode = 'T';
		this.keyOptions = ie.d;
	}
	/// <summary>
	/// Skips header lines up to the first empty line and uses all remaining text as the key. With
	/// no empty line, or after a read error, the current key is kept.
	/// </summary>
	public void LoadFromStream(Stream stream)
	{
		StreamReader streamReader = new StreamReader(stream);
		bool flag = true;
		while (true)
		{
			string text;
			try
			{
				text = streamReader.ReadLine();
			}
			catch
			{
				break;
			}
			if (text == null)
			{
				break;
			}
			if (text.Length == 0)
			{
				flag = false;
				break;
			}
		}
		if (!flag)
		{
			this.SetLicenseKey(streamReader.ReadToEnd());
		}
		streamReader.Close();
	}
	public void SetLicenseKey(string key)
	{
		this.licenseKey = key;
		this.LoadState(false);
	}
	public override string LicenseKey
	{
		get
		{
			return this.licenseKey;
		}
	}
	public override void Dispose()
	{
	}
	internal void LoadState(bool checkMachine)
	{
		// Each load starts by clearing machine and caller data and adding iy.x to resultFlags, and
		// every early return below leaves that mark in place.
		this.machineId = null;
		this.callerAppHash = (this.callerHash = null);
		this.stateFlags |= iy.w;
		this.resultFlags |= iy.x;
		if (this.licenseKey == null)
		{
			return;
		}
		string base64String;
		bool beta;
		iy readFlags = 0;
		if (ak.a(this.licensedType, this.licenseKey, out base64String, out beta, ref readFlags) == null)
		{
			return;
		}
		byte[] buffer;
		try
		{
			buffer = Convert.FromBase64String(base64String);
		}
		catch
		{
			return;
		}
		MemoryStream input = new MemoryStream(buffer, false);
		BinaryReader reader = new BinaryReader(input);
		// Layout: an ignored Int32, then an Int32 of iy bits ORed into stateFlags. Each bit tested
		// below adds one field, and the reads must keep this exact order, which is not bit order,
		// or every later field is misread.
		reader.ReadInt32();
		iy originalFlags = this.stateFlags;
		this.stateFlags |= (iy)reader.ReadInt32();
		// A count above 1 rejects the key with iy.v. Otherwise a second flag word replaces the
		// first, on top of the flags held before this load.
		if ((this.stateFlags & iy.v) != 0)
		{
			reader.ReadDouble();
			reader.ReadInt32();
			reader.ReadString();
			int num = reader.ReadInt32();
			if (num > 1)
			{
				this.resultFlags = iy.v;
				return;
			}
			this.stateFlags = originalFlags | (iy)reader.ReadInt32();
		}
		// With iy.u, the payload holds a stored result instead of license fields.
		if ((this.stateFlags & iy.u) != 0)
		{
			this.resultFlags = (iy)reader.ReadInt32();
			return;
		}
		if ((this.stateFlags & iy.a) != 0)
		{
			this.startDate = LicenseUtil.ToDateTime(reader.ReadDouble()).Date;
		}
		if ((this.stateFlags & iy.b) != 0)
		{
			this.serialNumber = reader.ReadInt32();
		}
		if ((this.stateFlags & iy.c) != 0)
		{
			this.periodDays = reader.ReadInt32();
		}
		else
		{
			this.periodDays = 0;
		}
		if ((this.stateFlags & iy.d) != 0)
		{
			reader.ReadInt32();
		}
		if ((this.stateFlags & iy.e) != 0)
		{
			this.productCode = reader.ReadString();
		}
		if ((this.stateFlags & iy.f) != 0)
		{
			reader.ReadString();
		}
		if ((this.stateFlags & iy.g) != 0)
		{
			this.licenseData = reader.ReadString();
		}
		if ((this.stateFlags & iy.j) != 0)
		{
			reader.ReadInt32();
		}
		if ((this.stateFlags & iy.i) != 0)
		{
			string text = reader.ReadString();
			if (text != null && text.Length > 0)
			{
				this.modeCode = text[0];
			}
		}
		if ((this.stateFlags & iy.k) != 0)
		{
			this.graceDays = reader.ReadInt32();
		}
		else
		{
			this.graceDays = 0;
		}
		if ((this.stateFlags & iy.r) != 0)
		{
			reader.ReadString();
			reader.ReadInt32();
		}
		if ((this.stateFlags & iy.h) != 0)
		{
			reader.ReadString();
		}
		if ((this.stateFlags & iy.m) != 0)
		{
			string text2 = reader.ReadString();
			if (text2 != null && text2.Length > 0)
			{
				this.secondaryModeCode = text2[0];
			}
		}
		if ((this.stateFlags & iy.l) != 0)
		{
			this.machineId = reader.ReadString();
		}
		if ((this.stateFlags & iy.n) != 0)
		{
			reader.ReadString();
		}
		if ((this.stateFlags & iy.o) != 0)
		{
			this.keyOptions = (ie)reader.ReadInt32();
		}
		else
		{
			this.keyOptions = ie.a;
		}
		if ((this.stateFlags & iy.p) != 0)
		{
			this.standardLicenseKey = reader.ReadString();
		}
		if ((this.stateFlags & iy.q) != 0)
		{
			this.graceLicenseKey = reader.ReadString();
		}
		// Beta keys always get a dated 60-day period, replacing any stored one.
		if (beta)
		{
			this.periodDays = 60;
			this.stateFlags |= (iy.a | iy.c);
		}
		this.resultFlags = 0;
		this.stateFlags |= (iy.v | iy.s);
		reader.Close();
		input.Close();
		if (checkMachine || (this.stateFlags & iy.t) != 0)
		{
			if (this.machineId != null)
			{
				if (!SubscriptionLicense.machineVerified)
				{
					// iy.s was set just above, so Matches takes its GetFallbackId branch here. On
					// a mismatch, an iy.t key loaded without checkMachine is only marked with
					// iy.aa and bit 1<<20. Otherwise iy.l is added and evaluation is skipped.
					if (!MachineFingerprint.Matches(this.stateFlags, this.machineId, ref this.resultFlags))
					{
						if ((this.stateFlags & iy.t) != 0 && !checkMachine)
						{
							this.stateFlags |= (iy.aa | (iy)(1 << 20));
						}
						else
						{
							this.resultFlags |= iy.l;
							return;
						}
					}
					// Also reached in the marked-only case, so later loads in the process skip the
					// comparison.
					SubscriptionLicense.machineVerified = true;
				}
			}
			else if ((this.stateFlags & iy.t) != 0 && this.machineId == null)
			{
				this.stateFlags |= (iy.aa | (iy)(1 << 20));
			}
		}
		this.callerHash = this.GetDataValue("caller");
		this.callerAppHash = this.GetDataValue("callerApp");
		this.EvaluateLicense();
	}
	internal void EvaluateLicense()
	{
		// Acts only when stateFlags already holds iy.x, which comes from the key's flag words or
		// an earlier successful run.
		if ((this.stateFlags & iy.x) == 0)
		{
			return;
		}
		this.stateFlags &= ~iy.v;
		bool flag = this.IsGraceExpired();
		if ((this.stateFlags & iy.p) != 0)
		{
			this.effectiveLicenseKey = this.standardLicenseKey;
		}
		if (flag)
		{
			this.effectiveLicenseKey = this.graceLicenseKey;
		}
		// iy.s survives only if keyOptions allows it: ie.c once grace has lapsed, ie.b before
		// that.
		if (flag)
		{
			if ((this.keyOptions & ie.c) == 0)
			{
				this.stateFlags &= ~iy.s;
			}
		}
		else if ((this.keyOptions & ie.b) == 0)
		{
			this.stateFlags &= ~iy.s;
		}
		// Only keys with both a start date and a period are time-limited. Subscriptions are judged
		// by build date and the rest by calendar window, and a failure sets resultFlags to exactly
		// iy.a.
		if ((this.stateFlags & (iy.a | iy.c)) == (iy.a | iy.c))
		{
			if (!((this.IsSubscription()) ? this.IsCoveredBuild() : this.IsWithinDays(this.periodDays)))
			{
				this.resultFlags = iy.a;
				return;
			}
		}
		if ((this.stateFlags & iy.aa) != 0)
		{
			this.resultFlags = iy.aa;
			return;
		}
		this.stateFlags |= iy.x;
		this.resultFlags = 0;
	}
	internal bool IsWithinDays(int days)
	{
		// Inclusive on both ends, using UTC dates: with days 30, the start day through 30 days
		// later passes, 31 days in all.
		DateTime d = DateTime.UtcNow.Date;
		return d >= this.startDate && d <= this.startDate.AddDays((double)days);
	}
	private bool IsCoveredBuild()
	{
		Assembly assembly = Assembly.GetExecutingAssembly();
		if (ak.a(assembly) != ExpectedAssemblyHash)
		{
			return false;
		}
		Version version = assembly.GetName().Version;
		// Build counts days after 1 January 2000 and Revision counts two-second steps, so Build
		// 100 with Revision 1800 means 100 days and 3600 seconds later. The build is covered if it
		// is no later than the end of the period.
		DateTime d = new DateTime(2000, 1, 1).AddDays((double)version.Build).AddSeconds((double)(version.Revision * 2));
		return this.startDate.AddDays((double)this.periodDays) >= d;
	}
	internal bool IsSubscription()
	{
		return this.periodDays != 0 && this.modeCode == 'S';
	}
	internal bool IsGraceExpired()
	{
		// A graceDays of zero or less means no grace period, so it never expires.
		if (this.graceDays <= 0)
		{
			return false;
		}
		return !this.IsWithinDays(this.graceDays);
	}
	internal string GetDataValue(string name)
	{
		// Example: in 'caller=ABC;SUBNAG=5', the name SUBNAG is found at 11 and no ';' follows, so
		// the result is Substring(18, 1), which is '5'. Missing data or a missing name gives null.
		int num = (this.licenseData != null) ? this.licenseData.IndexOf(string.Format(CultureInfo.InvariantCulture, "{0}=", new object[]
		{
			name
		})) : -1;
		if (num == -1)
		{
			return null;
		}
		int num2 = this.licenseData.IndexOf(';', num);
		if (num2 == -1)
		{
			num2 = this.licenseData.Length;
		}
		num += name.Length + 1;
		return this.licenseData.Substring(num, num2 - num);
	}
	internal bool CanUseLicense(bool checkMachine, IComponent component)
	{
		if (this.graceDays == -1)
		{
			return false;
		}
		if (!checkMachine && (this.stateFlags & iy.t) == 0)
		{
			return true;
		}
		if ((this.stateFlags & iy.aa) != 0)
		{
			return false;
		}
		// iy.v caches a passed machine check. Without it, the check runs with iy.t forced, so a
		// fingerprint that can't be built fails.
		if ((this.stateFlags & iy.v) == 0)
		{
			iy mismatch = 0;
			if (this.machineId != null && MachineFingerprint.Matches(this.stateFlags | iy.t, this.machineId, ref mismatch))
			{
				this.stateFlags |= iy.v;
				return true;
			}
			return false;
		}
		return true;
	}
	internal SubscriptionLicense CloneLicense()
	{
		return (SubscriptionLicense)base.MemberwiseClone();
	}
	internal SubscriptionLicense Revalidate(bool clone, bool forceInvalid)
	{
		// Unless forceInvalid is set, a check that the throttle skips clears iy.aa from the result
		// instead of marking a failure.
		SubscriptionLicense license = (clone) ? this.CloneLicense() : this;
		if (!forceInvalid && !this.ShouldCheckNow())
		{
			license.resultFlags &= ~iy.aa;
			return license;
		}
		license.MarkInvalid();
		return license;
	}
	internal bool HasValidationFailure()
	{
		return (this.resultFlags & iy.aa) != 0;
	}
	internal bool ShouldCheckNow()
	{
		// While the throttle is on, only every fifth call checks, and that call turns the throttle
		// off. With the counter at 0, calls 1 to 4 return false and call 5 returns true.
		if (!SubscriptionLicense.throttle)
		{
			return true;
		}
		SubscriptionLicense.throttleCounter += 1;
		if (SubscriptionLicense.throttleCounter % 5 == 0)
		{
			SubscriptionLicense.throttle = false;
			return true;
		}
		return false;
	}
	internal void MarkInvalid()
	{
		this.stateFlags |= iy.aa;
		this.resultFlags |= iy.aa;
	}
	internal void ClearInvalid()
	{
		this.stateFlags &= ~iy.aa;
		this.resultFlags &= ~iy.aa;
	}
	internal iy GetResultFlags()
	{
		return this.resultFlags;
	}
	internal void SetResultFlags(iy flags)
	{
		this.resultFlags = flags;
	}
	internal iy GetStateFlags()
	{
		return this.stateFlags;
	}
	internal void SetStateFlags(iy flags)
	{
		this.stateFlags = flags;
	}
	internal static bool GetThrottle()
	{
		return SubscriptionLicense.throttle;
	}
	internal static void SetThrottle(bool value)
	{
		SubscriptionLicense.throttle = value;
	}
	internal void ClearKey()
	{
		this.licenseKey = null;
	}
	internal char GetModeCode()
	{
		return this.modeCode;
	}
	internal char GetSecondaryModeCode()
	{
		return this.secondaryModeCode;
	}
	public string GetRawLicenseData()
	{
		return this.licenseData;
	}
	/// <summary>
	/// Each explicit ILicenseInfo member returns what the public method just above it returns.
	/// </summary>
	string ILicenseInfo.HasValidationFailure()
	{
		return this.GetRawLicenseData();
	}
	public bool HasTrialPeriod()
	{
		return this.periodDays != 0;
	}
	bool ILicenseInfo.GetThrottle()
	{
		return this.HasTrialPeriod();
	}
	public bool IsTrialExpired()
	{
		return !this.IsWithinDays(this.periodDays);
	}
	bool ILicenseInfo.IsExpired()
	{
		return this.IsTrialExpired();
	}
	public string GetSerial()
	{
		return this.BuildSerial();
	}
	string ILicenseInfo.GetModeCode()
	{
		return this.GetSerial();
	}
	public string GetEffectiveLicenseKey()
	{
		return this.effectiveLicenseKey;
	}
	string ILicenseInfo.BuildSerial()
	{
		return this.GetEffectiveLicenseKey();
	}
	public int GetRemainingDays()
	{
		// Whole days from today's UTC date to the end of the period: 0 on the last covered day and
		// negative afterwards. For example, 25 days into a 30-day period gives 5.
		DateTime now = DateTime.UtcNow;
		DateTime utcNow = now.Date;
		DateTime dateTime = this.startDate.AddDays((double)this.periodDays);
		DateTime t = dateTime;
		TimeSpan value = t.Subtract(utcNow);
		return (int)value.TotalDays;
	}
	int ILicenseInfo.IsTrialExpired()
	{
		return this.GetRemainingDays();
	}
	internal string BuildSerial()
	{
		CultureInfo invariantCulture = CultureInfo.InvariantCulture;
		string text = this.serialNumber.ToString(invariantCulture).PadLeft(6, '0');
		// Pairs each digit of the padded serial, read forwards, with the first six digits of this
		// product, read backwards. Example: serial 42 and code 'AB' give 250614, times 65 and then
		// 66 gives 1075134060, so the result is 'AB030105074021'. A zero byte ends the
		// multiplication early.
		uint num = (uint)(this.serialNumber * 13 * 27 * 17);
		byte[] bytes = new ASCIIEncoding().GetBytes(this.productCode);
		for (int i = 0; i < bytes.Length; i++)
		{
			if (bytes[i] == 0)
			{
				break;
			}
			num *= (uint)bytes[i];
		}
		string text2 = num.ToString(invariantCulture).PadLeft(6, '0');
		string text3 = this.productCode;
		int digit = 0;
		for (int count = 0; count < 12; count += 2)
		{
			string str = text.Substring(digit, 1);
			text3 = text3.Insert(text3.Length, str);
			string str2 = text2.Substring(6 - digit - 1, 1);
			text3 = text3.Insert(text3.Length, str2);
			digit++;
		}
		return text3;
	}
	internal void ValidateCaller(Type callerType)
	{
		// A stored entry-assembly hash takes precedence over the caller-type hash. A mismatch adds
		// iy.ao, and with neither hash present nothing is checked.
		if (!LicenseUtil.IsBlank(this.callerAppHash))
		{
			string text = ak.a(Assembly.GetEntryAssembly());
			if (this.callerAppHash != text)
			{
				this.resultFlags |= iy.ao;
				return;
			}
		}
		else if (!LicenseUtil.IsBlank(this.callerHash))
		{
			string text = ak.b(callerType, null);
			if (this.callerHash != text)
			{
				this.resultFlags |= iy.ao;
			}
		}
	}
	private bool CheckHash(string expected, string actual)
	{
		// A blank expected hash returns false without adding a flag. Only a real mismatch adds
		// iy.ao.
		if (LicenseUtil.IsBlank(expected))
		{
			return false;
		}
		if (expected == actual)
		{
			return true;
		}
		this.resultFlags |= iy.ao;
		return false;
	}
	internal void NotifyIfExpiring()
	{
		// Reminders are only for subscriptions and run at most once per thread, which is recorded
		// in a named thread data slot.
		if (!this.IsSubscription())
		{
			return;
		}
		LocalDataStoreSlot namedDataSlot = Thread.GetNamedDataSlot("SFX.SubscriptionExpired");
		if (Thread.GetData(namedDataSlot) != null)
		{
			return;
		}
		int num = 0;
		int num2 = this.GetRemainingDays();
		// Before the period ends, the interval shrinks as the end nears: none with more than 60
		// days left, weekly at 31 to 60, every 3 days at 8 to 30, and daily at 7 or fewer. After
		// the end, SUBNAG sets the interval, and daily is the default.
		if (this.IsWithinDays(this.periodDays))
		{
			if (num2 <= 60)
			{
				if (num2 <= 7)
				{
					num = 1;
				}
				else
				{
					if (num2 <= 30)
					{
						num = 3;
					}
					else
					{
						num = 7;
					}
				}
			}
		}
		else
		{
			string text = this.GetDataValue("SUBNAG");
			if (text != null)
			{
				num = int.Parse(text);
			}
			else
			{
				num = 1;
			}
		}
		// Returning here leaves the slot unset, so a later call checks again.
		if (num == 0)
		{
			return;
		}
		bool flag = true;
		RegistryKey registryKey = Registry.CurrentUser.OpenSubKey(SubscriptionKeyPath, true);
		if (registryKey == null)
		{
			registryKey = Registry.CurrentUser.CreateSubKey(SubscriptionKeyPath);
		}
		// The reminder shows when no date is stored, the date can't be parsed, the interval has
		// passed, or the date lies in the future. For example, an interval of 3 with the last
		// reminder 2 days ago stays silent.
		object value = registryKey.GetValue("LastReminder");
		if (value != null)
		{
			try
			{
				DateTime dateTime = DateTime.Parse(value.ToString());
				double totalDays = DateTime.UtcNow.Date.Subtract(dateTime).TotalDays;
				if (totalDays < (double)num && totalDays >= 0.0)
				{
					flag = false;
				}
			}
			catch (FormatException)
			{
			}
		}
		if (flag)
		{
			registryKey.SetValue("LastReminder", DateTime.UtcNow.Date.ToString());
			this.ShowExpirationReminder(num2);
		}
		registryKey.Close();
		Thread.SetData(namedDataSlot, true);
	}
	private void ShowExpirationReminder(int remainingDays)
	{
		// Tries the manager's UI inside this process first, then as a separate process whose
		// nonzero exit counts as failure. A message box is the last fallback and appears only once
		// the subscription has ended.
		string text = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles), "SysaVo\\License Manager\\SysaVo.LicenseManager.exe");
		string value = this.BuildSerial();
		try
		{
			Assembly assembly = Assembly.LoadFile(text);
			Type type = assembly.GetType("SysaVo.LicenseManager.SubscriptionDesignTimeUI");
			MethodInfo method = type.GetMethod("Show");
			method.Invoke(null, new object[]
			{
				remainingDays,
				value
			});
			return;
		}
		catch
		{
		}
		try
		{
			ProcessStartInfo processStartInfo = new ProcessStartInfo(text);
			processStartInfo.UseShellExecute = true;
			processStartInfo.Arguments = string.Format("/ShowWarningForm:{0}:{1}", remainingDays, value);
			processStartInfo.Verb = "open";
			processStartInfo.ErrorDialog = false;
			Process process = Process.Start(processStartInfo);
			process.WaitForExit();
			if (process.ExitCode != 0)
			{
				process.Dispose();
				throw new Exception("Exit code");
			}
			process.Dispose();
			return;
		}
		catch
		{
		}
		if (remainingDays <= 0)
		{
			MessageBox.Show(string.Format("Your Studio FX subscription has expired. To renew got to:\nhttp://www.renewals.example/renew/?serial={0}", value), "Studio FX", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
		}
	}
}
