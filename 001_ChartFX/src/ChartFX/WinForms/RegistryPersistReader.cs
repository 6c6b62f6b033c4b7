/*
 * Reads persisted settings from a registry subkey, treating nested subkeys as nested objects. The
 * current key is held in storage: CreateObject opens a child key, makes it current and hands back
 * the parent, and ReleaseObject closes the child and restores that parent, so the two calls must
 * pair up. Values and attributes are both read as registry values of the current key, converted to
 * text.
 */
namespace ChartFX.WinForms {
    using System.Collections;
    using Microsoft.Win32;
    using ChartFX.WinForms.Internal;

    internal sealed class RegistryPersistReader: PersistenceBase {
        private RegistryKey storage;

        public RegistryPersistReader(RegistryKey key, string name): base() {
            // A missing subkey leaves storage null, which Start reports by returning false.
            storage = key.OpenSubKey(name);
        }

        /// <summary>
        /// Registry elements are addressed by name alone, so the title itself is the handle that
        /// CreateObject later opens as a subkey.
        /// </summary>
        protected override object FindElement(string title) {
            return title;
        }

        protected override string ReadValue(string title) {
            object data = storage.GetValue(title);
            if (data == null)
                return null;
            return data.ToString();
        }

        protected override object CreateObject(object newItem) {
            // A missing child key returns null and leaves storage on the current key.
            RegistryKey newStorage = storage.OpenSubKey((string)newItem);
            if (newStorage == null)
                return null;
            RegistryKey oldStorage = storage;
            storage = newStorage;
            return oldStorage;
        }

        protected override void ReleaseObject(object currObject) {
            storage.Close();
            storage = (RegistryKey)currObject;
        }

        protected override string GetElementName(object currObject) {
            return (string)currObject;
        }

        protected override string ReadAttribute(string name) {
            return ReadValue(name);
        }

        protected override IEnumerable GetSubKeyNames() {
            return storage.GetSubKeyNames();
        }

        protected override void FinalizeObject(object cobject) {
            RegistryKey cstorage = cobject as RegistryKey;
            if (cstorage != null)
                cstorage.Close();
        }

        public override void CloseAll() {
            base.CloseAll();
            storage.Close();
        }

        public override bool Start(object context, string className, PersFlags flags) {
            if (storage == null)
                return false;
            return base.Start(context, className, flags);
        }
    }
}
