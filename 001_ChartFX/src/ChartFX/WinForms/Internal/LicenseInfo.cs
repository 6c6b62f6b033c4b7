/*
 * Holds one licence for a licensed type. The key text is checked by LicenseHelper and turned into
 * a base64 binary record, and its fields are read in a fixed order that status flags gate. The
 * result is kept as two flag sets: statusFlags describes the licence, and featureFlags holds the
 * current outcome, which ResolveStatus sets to zero when it accepts the licence. Constructing with
 * a key, SetLicenseKey and LoadFromStream all end in ReadLicenseData, which finishes by calling
 * ResolveStatus for scope, grace, trial or subscription dates and the lock. The static fields are
 * shared by every instance, and subscription reminders record their last showing in the current
 * user's registry and in a named thread data slot.
 */
using System;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Text;
using System.Threading;
using Microsoft.Win32;

namespace ChartFX.WinForms.Internal
{
    internal sealed class LicenseInfo : License, ILicense
    {
        internal const string ExpectedAssemblyHash = "a1878e2052c08dce";
        private const string SubscriptionKeyPath = "Software\\SysaVo, Inc.\\Subscription";

        /// <summary>
        /// Shared by all instances: while true, CheckUsageLimit counts calls in usageCount, and
        /// that count is never reset.
        /// </summary>
        private static bool trialCheckActive;
        /// <summary>
        /// Set once the machine check has run in ReadLicenseData, whether it matched or fell back
        /// for an evaluation, so later instances in the process skip it.
        /// </summary>
        private static bool machineVerified;
        private static int usageCount;

        private Type licensedType;
        private string licenseKey;
        /// <summary>
        /// Bits read from the decoded record accumulate here; ReadLicenseData only ORs into it,
        /// except in the upgrade branch.
        /// </summary>
        private LicenseFlags statusFlags;
        /// <summary>
        /// Starts as Valid; an early return leaves a non-zero value here, while a fully accepted
        /// licence ends with zero.
        /// </summary>
        private LicenseFlags featureFlags;
        private DateTime startDate;
        private int serialNumber;
        private int trialDays;
        private int graceDays;
        private char editionCode;
        private char licenseType;
        private string message;
        private LicenseScope scope;
        private string activeMessage;
        private string expiredMessage;
        private string licensee;
        private string extra;
        private string machineId;
        private string caller;
        private string callerApp;

        /// <summary>
        /// Extra flags are ORed in before reading; passing a null key to ReadLicenseData selects
        /// the licence-file path, which checks against type.
        /// </summary>
        public LicenseInfo(Type type, string key, bool strictMachineCheck, LicenseFlags flags) : this(type)
        {
            licenseKey = key;
            if (flags != 0)
            {
                featureFlags |= flags;
            }
            ReadLicenseData(strictMachineCheck, null);
        }

        /// <summary>
        /// Defaults stand until a key is read: with no key, ReadLicenseData returns early and the
        /// 30 trial days, 'T' codes and scope All remain.
        /// </summary>
        public LicenseInfo(Type type)
        {
            licensedType = type;
            featureFlags = LicenseFlags.Valid;
            trialDays = 30;
            editionCode = 'T';
            licenseType = 'T';
            scope = LicenseScope.All;
        }

        public void LoadFromStream(Stream stream)
        {
            StreamReader reader = new StreamReader(stream);
            // Stays true if reading throws or the stream ends before a blank line, so in either
            // case no key is set.
            bool skipKey = true;
            try
            {
                string line;
                do
                {
                    line = reader.ReadLine();
                }
                while (line != null && line.Length != 0);
                // Header lines are skipped up to the first empty line; for "header\n\nKEY" the key
                // becomes "KEY".
                skipKey = line == null;
            }
            catch
            {
            }
            if (!skipKey)
            {
                SetLicenseKey(reader.ReadToEnd());
            }
            reader.Close();
        }

        public void SetLicenseKey(string key)
        {
            licenseKey = key;
            ReadLicenseData(false, null);
        }

        public override string LicenseKey
        {
            get { return licenseKey; }
        }

        public override void Dispose()
        {
        }

        internal void ReadLicenseData(bool strictMachineCheck, string key)
        {
            // Cleared first so that rereading with a new key keeps no caller or machine values
            // from the previous one.
            machineId = null;
            caller = null;
            callerApp = null;
            statusFlags |= LicenseFlags.Valid;
            // Set before validation, so every early return below leaves featureFlags non-zero.
            featureFlags |= LicenseFlags.Verified;
            if (licenseKey == null)
            {
                return;
            }

            bool trialGranted = false;
            string data;
            // With no key, the licence file is checked against licensedType and may grant a trial;
            // otherwise the given key is checked against licenseKey. Either way data receives the
            // base64 record.
            if (key == null)
            {
                if (!LicenseHelper.ValidateLicenseFile(licensedType, licenseKey, out data, out trialGranted, ref featureFlags))
                {
                    return;
                }
            }
            else if (!LicenseHelper.ValidateKey(key, licenseKey, out data, ref featureFlags))
            {
                return;
            }

            byte[] bytes;
            try
            {
                bytes = Convert.FromBase64String(data);
            }
            catch
            {
                // Invalid base64 stops reading and leaves featureFlags as validation left it.
                return;
            }

            MemoryStream stream = new MemoryStream(bytes, false);
            BinaryReader reader = new BinaryReader(stream);
            reader.ReadInt32();
            // Saved so that an upgrade record can replace the bits just read from the first
            // header.
            LicenseFlags previousFlags = statusFlags;
            statusFlags |= (LicenseFlags)reader.ReadInt32();

            // An upgrade record skips three fields and reads a count; a count above 1 ends with
            // featureFlags set to Upgrade, otherwise the next int32 replaces the first header's
            // bits.
            if ((statusFlags & LicenseFlags.Upgrade) != 0)
            {
                reader.ReadDouble();
                reader.ReadInt32();
                reader.ReadString();
                if (reader.ReadInt32() > 1)
                {
                    featureFlags = LicenseFlags.Upgrade;
                    return;
                }
                statusFlags = previousFlags | (LicenseFlags)reader.ReadInt32();
            }

            // With an override, the next int32 becomes featureFlags and nothing else is read, so
            // ResolveStatus is not called.
            if ((statusFlags & LicenseFlags.HasStatusOverride) != 0)
            {
                featureFlags = (LicenseFlags)reader.ReadInt32();
                return;
            }

            // Each flag gates exactly one field, and the reads must follow the writer's order: a
            // field read out of turn shifts every later value. Fields such as version, company and
            // e-mail are read only to move the stream forward.
            if ((statusFlags & LicenseFlags.TimeLimited) != 0)
            {
                startDate = ChartUtilities.FromOADate(reader.ReadDouble()).Date;
            }
            if ((statusFlags & LicenseFlags.HasSerialNumber) != 0)
            {
                serialNumber = reader.ReadInt32();
            }
            if ((statusFlags & LicenseFlags.HasTrialDays) != 0)
            {
                trialDays = reader.ReadInt32();
            }
            else
            {
                // Reset when absent, so a keyed licence never keeps the constructor's 30 days.
                trialDays = 0;
            }
            if ((statusFlags & LicenseFlags.HasVersion) != 0)
            {
                reader.ReadInt32();
            }
            if ((statusFlags & LicenseFlags.HasLicensee) != 0)
            {
                licensee = reader.ReadString();
            }
            if ((statusFlags & LicenseFlags.HasCompany) != 0)
            {
                reader.ReadString();
            }
            if ((statusFlags & LicenseFlags.HasExtra) != 0)
            {
                extra = reader.ReadString();
            }
            if ((statusFlags & LicenseFlags.HasMaxUsers) != 0)
            {
                reader.ReadInt32();
            }
            if ((statusFlags & LicenseFlags.HasEdition) != 0)
            {
                string edition = reader.ReadString();
                // Only the first character is kept; an empty string leaves the earlier code in
                // place.
                if (edition != null && edition.Length > 0)
                {
                    editionCode = edition[0];
                }
            }
            if ((statusFlags & LicenseFlags.HasGraceDays) != 0)
            {
                graceDays = reader.ReadInt32();
            }
            else
            {
                graceDays = 0;
            }
            if ((statusFlags & LicenseFlags.HasProductInfo) != 0)
            {
                reader.ReadString();
                reader.ReadInt32();
            }
            if ((statusFlags & LicenseFlags.HasComment) != 0)
            {
                reader.ReadString();
            }
            if ((statusFlags & LicenseFlags.HasLicenseType) != 0)
            {
                string type = reader.ReadString();
                if (type != null && type.Length > 0)
                {
                    licenseType = type[0];
                }
            }
            if ((statusFlags & LicenseFlags.MachineLocked) != 0)
            {
                machineId = reader.ReadString();
            }
            if ((statusFlags & LicenseFlags.HasEmail) != 0)
            {
                reader.ReadString();
            }
            if ((statusFlags & LicenseFlags.HasScope) != 0)
            {
                scope = (LicenseScope)reader.ReadInt32();
            }
            else
            {
                // Without a scope field the scope falls back to Default instead of the
                // constructor's All.
                scope = LicenseScope.Default;
            }
            if ((statusFlags & LicenseFlags.HasMessage) != 0)
            {
                activeMessage = reader.ReadString();
            }
            if ((statusFlags & LicenseFlags.HasExpiredMessage) != 0)
            {
                expiredMessage = reader.ReadString();
            }

            // A trial granted by the licence file forces 60 days and sets the bit pair 0x5 that
            // ResolveStatus tests before its date check.
            if (trialGranted)
            {
                trialDays = 60;
                statusFlags |= (LicenseFlags)0x5;
            }

            featureFlags = 0;
            // 0x12000000 is 0x10000000 plus 0x02000000, the two bits ResolveStatus then clears,
            // the first depending on scope and the second on every pass.
            statusFlags |= (LicenseFlags)0x12000000;
            reader.Close();
            stream.Close();

            // The machine check runs when it is strict or the licence is an evaluation, and the
            // record holds a machine id. A mismatch ends with MachineLocked when strict or not an
            // evaluation; otherwise 0x20100000 is added and reading goes on.
            if ((strictMachineCheck || (statusFlags & LicenseFlags.Evaluation) != 0) && machineId != null)
            {
                if (!machineVerified)
                {
                    if (!HardwareFingerprint.MatchesLicenseVersion(statusFlags, machineId, ref featureFlags))
                    {
                        if (strictMachineCheck || (statusFlags & LicenseFlags.Evaluation) == 0)
                        {
                            featureFlags |= LicenseFlags.MachineLocked;
                            return;
                        }
                        statusFlags |= (LicenseFlags)0x20100000;
                    }
                    machineVerified = true;
                }
            }
            else if ((statusFlags & LicenseFlags.Evaluation) != 0 && machineId == null)
            {
                statusFlags |= (LicenseFlags)0x20100000;
            }

            // Taken from the "name=value;" entries in extra and compared later by
            // CheckCallerAssembly.
            caller = GetExtraValue("caller");
            callerApp = GetExtraValue("callerApp");
            ResolveStatus();
        }

        /// <summary>
        /// Does nothing unless statusFlags already carries Verified; the date and lock checks below
        /// run only after scope has been applied.
        /// </summary>
        internal void ResolveStatus()
        {
            if ((statusFlags & LicenseFlags.Verified) == 0)
            {
                return;
            }

            statusFlags &= ~(LicenseFlags)0x2000000;
            bool graceExpired = IsGracePeriodExpired();
            // The active message is used before grace expiry and the expired message after it;
            // either may be null if the record lacks it.
            if ((statusFlags & LicenseFlags.HasMessage) != 0)
            {
                message = activeMessage;
            }
            if (graceExpired)
            {
                message = expiredMessage;
            }

            // After grace expiry the scope must include Deployment, and before it Development;
            // otherwise bit 0x10000000 is removed.
            if (graceExpired)
            {
                if ((scope & LicenseScope.Deployment) == 0)
                {
                    statusFlags &= ~(LicenseFlags)0x10000000;
                }
            }
            else if ((scope & LicenseScope.Development) == 0)
            {
                statusFlags &= ~(LicenseFlags)0x10000000;
            }

            if ((statusFlags & (LicenseFlags)0x5) == (LicenseFlags)0x5)
            {
                // Subscriptions are measured against the assembly's build date, all other licences
                // against the trial window from startDate; a failure leaves featureFlags at
                // TimeLimited.
                bool current = IsSubscription() ? IsBuildCurrent() : IsWithinTrial(trialDays);
                if (!current)
                {
                    featureFlags = LicenseFlags.TimeLimited;
                    return;
                }
            }

            // A locked licence (see MarkLocked) stops here with featureFlags at DesignMode.
            if ((statusFlags & LicenseFlags.DesignMode) != 0)
            {
                featureFlags = LicenseFlags.DesignMode;
                return;
            }

            statusFlags |= LicenseFlags.Verified;
            featureFlags = 0;
        }

        /// <summary>
        /// Both ends are inclusive UTC days: from start day D with 30 days it returns true from D
        /// through D+30, 31 days in all, and false before D.
        /// </summary>
        internal bool IsWithinTrial(int days)
        {
            DateTime today = DateTime.UtcNow.Date;
            return today >= startDate && today <= startDate.AddDays(days);
        }

        /// <summary>
        /// The assembly must carry the expected public key token. Build counts days and Revision
        /// counts two-second steps from the version's base day, so Build 100 with Revision 1800
        /// gives 100 days plus one hour.
        /// </summary>
        internal bool IsBuildCurrent()
        {
            Assembly assembly = Assembly.GetExecutingAssembly();
            if (LicenseHelper.GetPublicKeyTokenHex(assembly) != ExpectedAssemblyHash)
            {
                return false;
            }
            Version version = assembly.GetName().Version;
            DateTime buildDate = new DateTime(2000, 1, 1).AddDays(version.Build).AddSeconds(version.Revision * 2);
            return startDate.AddDays(trialDays) >= buildDate;
        }

        /// <summary>
        /// Zero or negative grace never expires; otherwise it expires outside
        /// startDate..startDate+graceDays, which includes any day before startDate.
        /// </summary>
        internal bool IsGracePeriodExpired()
        {
            if (graceDays <= 0)
            {
                return false;
            }
            return !IsWithinTrial(graceDays);
        }

        /// <summary>
        /// For extra "a=1;caller=XYZ", looking up "caller" finds "caller=", finds no ';' after it
        /// so takes the string end, and returns "XYZ". A missing name or null extra gives null.
        /// </summary>
        internal string GetExtraValue(string name)
        {
            int start = extra != null
                ? extra.IndexOf(string.Format(CultureInfo.InvariantCulture, "{0}=", name))
                : -1;
            if (start == -1)
            {
                return null;
            }
            int end = extra.IndexOf(';', start);
            if (end == -1)
            {
                end = extra.Length;
            }
            start += name.Length + 1;
            return extra.Substring(start, end - start);
        }

        /// <summary>
        /// Grace of -1 refuses. A call that is not forced and not for an evaluation allows. A
        /// locked licence refuses, and an earlier success (Upgrade) allows. Otherwise the machine
        /// id must match with Evaluation added, and that success is recorded in Upgrade.
        /// </summary>
        internal bool CanRunTrial(bool force)
        {
            if (graceDays == -1)
            {
                return false;
            }
            if (!force && (statusFlags & LicenseFlags.Evaluation) == 0)
            {
                return true;
            }
            if ((statusFlags & LicenseFlags.DesignMode) != 0)
            {
                return false;
            }
            if ((statusFlags & LicenseFlags.Upgrade) != 0)
            {
                return true;
            }
            LicenseFlags status = 0;
            if (machineId == null || !HardwareFingerprint.MatchesLicenseVersion(statusFlags | LicenseFlags.Evaluation, machineId, ref status))
            {
                return false;
            }
            statusFlags |= LicenseFlags.Upgrade;
            return true;
        }

        /// <summary>
        /// Shallow copy: strings and the Type are shared, and the static counters stay common to
        /// both.
        /// </summary>
        internal LicenseInfo Clone()
        {
            return (LicenseInfo)MemberwiseClone();
        }

        /// <summary>
        /// The result is locked when asked for or when CheckUsageLimit returns true; otherwise bit
        /// 0x20000000 is cleared from its featureFlags.
        /// </summary>
        internal LicenseInfo GetLicenseCopy(bool copy, bool locked)
        {
            LicenseInfo license = copy ? Clone() : this;
            if (locked || CheckUsageLimit())
            {
                license.MarkLocked();
                return license;
            }
            license.featureFlags &= ~(LicenseFlags)0x20000000;
            return license;
        }

        internal bool IsDesignTime()
        {
            return (featureFlags & LicenseFlags.DesignMode) != 0;
        }

        /// <summary>
        /// While inactive it returns true. While active, calls 1 to 4 return false and the fifth
        /// returns true and deactivates the check. Because usageCount carries on, reactivating
        /// after 5 makes 10 the next true.
        /// </summary>
        internal bool CheckUsageLimit()
        {
            if (!trialCheckActive)
            {
                return true;
            }
            usageCount++;
            if (usageCount % 5 != 0)
            {
                return false;
            }
            trialCheckActive = false;
            return true;
        }

        internal void MarkLocked()
        {
            statusFlags |= LicenseFlags.DesignMode;
            featureFlags |= LicenseFlags.DesignMode;
        }

        internal void ClearLocked()
        {
            statusFlags &= ~(LicenseFlags)0x20000000;
            featureFlags &= ~(LicenseFlags)0x20000000;
        }

        internal LicenseFlags GetFeatureFlags()
        {
            return featureFlags;
        }

        internal void SetFeatureFlags(LicenseFlags flags)
        {
            featureFlags = flags;
        }

        internal LicenseFlags GetStatusFlags()
        {
            return statusFlags;
        }

        internal void SetStatusFlags(LicenseFlags flags)
        {
            statusFlags = flags;
        }

        internal static bool GetTrialCheckActive()
        {
            return trialCheckActive;
        }

        internal static void SetTrialCheckActive(bool value)
        {
            trialCheckActive = value;
        }

        internal string GetLicenseKey()
        {
            return licenseKey;
        }

        internal void ClearLicenseKey()
        {
            licenseKey = null;
        }

        internal char GetEditionCode()
        {
            return editionCode;
        }

        internal char GetLicenseType()
        {
            return licenseType;
        }

        /// <summary>
        /// A subscription is edition 'S' with a non-zero day count.
        /// </summary>
        internal bool IsSubscription()
        {
            return trialDays != 0 && editionCode == 'S';
        }

        string ILicense.Extra
        {
            get { return extra; }
        }

        bool ILicense.Trial
        {
            get { return trialDays != 0; }
        }

        /// <summary>
        /// Also true before startDate, because IsWithinTrial fails on both sides of the window.
        /// </summary>
        bool ILicense.Expired
        {
            get { return !IsWithinTrial(trialDays); }
        }

        string ILicense.Serial
        {
            get { return ComputeSerial(); }
        }

        string ILicense.Message
        {
            get { return message; }
        }

        /// <summary>
        /// The value is cut toward zero and turns negative after the end day; an end three days
        /// away gives 3.
        /// </summary>
        int ILicense.DaysRemaining
        {
            get
            {
                DateTime today = DateTime.UtcNow.Date;
                DateTime endDate = startDate.AddDays(trialDays);
                TimeSpan remaining = endDate - today;
                return (int)remaining.TotalDays;
            }
        }

        /// <summary>
        /// Example with serial 1 and licensee "A": hash is 1*5967*65 = 387855, digits "000001"
        /// interleave with hash digits taken from index 5 down to 0, giving "A050508070813". The
        /// multiplication wraps modulo 2^32, and the loop stops at the first zero byte.
        /// </summary>
        internal string ComputeSerial()
        {
            CultureInfo culture = CultureInfo.InvariantCulture;
            string serialDigits = serialNumber.ToString(culture).PadLeft(6, '0');
            uint hash = (uint)(serialNumber * 13 * 27 * 17);
            byte[] nameBytes = new ASCIIEncoding().GetBytes(licensee);
            for (int i = 0; i < nameBytes.Length && nameBytes[i] != 0; i++)
            {
                hash *= nameBytes[i];
            }
            string hashDigits = hash.ToString(culture).PadLeft(6, '0');

            string serial = licensee;
            for (int i = 0; i < 6; i++)
            {
                serial += serialDigits.Substring(i, 1);
                serial += hashDigits.Substring(6 - i - 1, 1);
            }
            return serial;
        }

        /// <summary>
        /// When callerApp is set it alone is compared with the entry assembly's token and caller is
        /// ignored; a mismatch only adds CallerMismatch to featureFlags.
        /// </summary>
        internal void CheckCallerAssembly(Type type)
        {
            if (!ChartUtilities.IsNullOrEmpty(callerApp))
            {
                if (callerApp != LicenseHelper.GetPublicKeyTokenHex(Assembly.GetEntryAssembly()))
                {
                    featureFlags |= LicenseFlags.CallerMismatch;
                }
                return;
            }
            if (ChartUtilities.IsNullOrEmpty(caller))
            {
                return;
            }
            if (caller != LicenseHelper.GetCallerAssemblyKey(type, null))
            {
                featureFlags |= LicenseFlags.CallerMismatch;
            }
        }

        internal void CheckReminder()
        {
            if (!IsSubscription())
            {
                return;
            }

            // The slot marks a thread already handled; it is set only when the check reaches its
            // end, not when there is no interval.
            LocalDataStoreSlot slot = Thread.GetNamedDataSlot("SFX.SubscriptionExpired");
            if (Thread.GetData(slot) != null)
            {
                return;
            }

            // The interval in days between reminders: after expiry it is SUBNAG from extra, or 1
            // if that is missing or not a number. Otherwise it is 1 at 7 days or fewer, 3 at 30, 7
            // at 60, and there is no reminder beyond 60.
            int interval = 0;
            int daysLeft = ((ILicense)this).DaysRemaining;
            if (((ILicense)this).Expired)
            {
                if (!int.TryParse(GetExtraValue("SUBNAG"), out interval))
                {
                    interval = 1;
                }
            }
            else if (daysLeft <= 60)
            {
                if (daysLeft <= 7)
                {
                    interval = 1;
                }
                else if (daysLeft <= 30)
                {
                    interval = 3;
                }
                else
                {
                    interval = 7;
                }
            }

            if (interval == 0)
            {
                return;
            }

            bool showReminder = true;
            RegistryKey key = Registry.CurrentUser.OpenSubKey(SubscriptionKeyPath, true);
            if (key == null)
            {
                key = Registry.CurrentUser.CreateSubKey(SubscriptionKeyPath, RegistryKeyPermissionCheck.ReadWriteSubTree);
            }

            object lastReminder = key.GetValue("LastReminder");
            DateTime lastDate;
            if (lastReminder != null && DateTime.TryParse(lastReminder.ToString(), out lastDate))
            {
                double daysSince = (DateTime.UtcNow.Date - lastDate).TotalDays;
                // A reminder is suppressed only inside the interval; for example, one shown 2 days
                // ago with an interval of 3. A stored date in the future gives a negative count
                // and does not suppress.
                if (daysSince < interval && daysSince >= 0d)
                {
                    showReminder = false;
                }
            }

            if (showReminder)
            {
                // Stored and later parsed with the current culture's date format; it is written
                // before the dialog opens.
                key.SetValue("LastReminder", DateTime.UtcNow.Date.ToString());
                ShowReminder(daysLeft);
            }

            key.Close();
            Thread.SetData(slot, true);
        }

        /// <summary>
        /// Loads the license-manager executable from the common program files folder and calls its
        /// static Show with the days left and the serial.
        /// </summary>
        private void ShowReminder(int daysLeft)
        {
            string path = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles), "SysaVo\\License Manager\\SysaVo.LicenseManager.exe");
            Assembly assembly = Assembly.LoadFile(path);
            Type uiType = assembly.GetType("SysaVo.LicenseManager.SubscriptionDesignTimeUI");
            MethodInfo show = uiType.GetMethod("Show");
            object[] arguments = new object[2];
            arguments[0] = daysLeft;
            arguments[1] = ((ILicense)this).Serial;
            show.Invoke(null, arguments);
        }

        // The licence as the chart's draw surface, painter and logo read it.

        /// <summary>True while the chart is locked (MarkLocked), so that a click only opens the licence dialog.</summary>
        internal bool b()
        {
            return (statusFlags & LicenseFlags.DesignMode) != 0;
        }

        /// <summary>True when an evaluation run is allowed (CanRunTrial).</summary>
        internal bool b(bool force)
        {
            return CanRunTrial(force);
        }

        /// <summary>The serial number of the licence, as shown in the registration notice.</summary>
        internal string d()
        {
            return ComputeSerial();
        }

        /// <summary>
        /// Returns the status flags, not featureFlags.
        /// </summary>
        internal LicenseFlags f()
        {
            return GetStatusFlags();
        }

        /// <summary>The message of the licence shown at the bottom of the chart; null for none.</summary>
        internal string o()
        {
            return message;
        }

        /// <summary>The extra "name=value;" entries of the licence.</summary>
        internal string w()
        {
            return extra;
        }
    }
}
