/*
 * Reads persisted settings back from an XML stream, treating child elements as values and nested
 * elements as objects. Node is the current element: CreateObject moves into a child and returns
 * the previous node, which ReleaseObject restores, so nesting unwinds in order. Lookups match
 * child names case-insensitively, with the base class's CurrentName prefixed, and reads flagged as
 * array elements remove the element they consumed.
 */
namespace ChartFX.WinForms {
    using System.IO;
    using System;
    using System.Globalization;
    using System.Xml;
    using System.Collections;
    using ChartFX.WinForms.Internal;

    internal sealed class XmlPersistReader: PersistenceBase, IPersistBase {
        private XmlDocument Document; 
        private XmlNode Node;

        public XmlPersistReader(Stream stream, object context, CultureInfo culture): base(context, culture) {
            XmlDocument doc = new XmlDocument();
            // With no resolver, loading does not fetch external DTDs or entities.
            doc.XmlResolver = null;
            try {
                doc.Load(stream);
                Node = doc.DocumentElement;
            }
            catch (XmlException ) {
                // Malformed XML leaves Document null, so every later FindElement call returns
                // null.
                doc = null;
            }
            Document = doc;
        }

        protected override object FindElement(string title) {
            if (Document == null) {
                return null;
            }
            // The prefix lets joined tag names be found: a CurrentName of GRID and a title of
            // Color match a child named GRIDCOLOR or gridcolor, since the comparison ignores case.
            string name = CurrentName;
            if (name == null)
                name = title;
            else
                name += title;
            IEnumerator e = Node.GetEnumerator();
            try {
                while (e.MoveNext()) {
                    XmlNode child = (XmlNode)e.Current;
                    if (String.Compare(name, child.Name, true, CultureInfo.InvariantCulture) == 0)
                        return child;
                }
            }
            finally {
                IDisposable disposable = e as IDisposable;
                if (disposable != null)
                    disposable.Dispose();
            }
            return null;
        }

        /// <summary>
        /// A read flagged ReadArrayElement takes its element away, so the next read of that name
        /// finds the next element of the run instead of the same first one.
        /// </summary>
        object IPersistBase.Serialize(string title, object val, string type, ObjFlags flags) {
            val = Serialize(title, val, type, flags);
            if ((flags & ObjFlags.ReadArrayElement) != 0 && title != null) {
                XmlNode node = (XmlNode)FindElement(title);
                if (node != null)
                    Node.RemoveChild(node);
            }
            return val;
        }

        protected override string ReadValue(string title) {
            XmlNode node = Node;
            // A null title reads the text of the current node itself, as for a collection item
            // that holds a bare value.
            if (title != null) {
                node = (XmlNode)FindElement(title);
                if (node == null)
                    return null;
            }

            // Trimming drops the tabs and line breaks that indented output places around the text.
            return node.InnerText.Trim();
        }

        protected override object CreateObject(object newItem) {
            XmlNode ret = Node;
            Node = (XmlNode)newItem;
            return ret;
        }

        protected override void ReleaseObject(object currObject) {
            Node = (XmlNode)currObject;
        }

        protected override string GetElementName(object currObject) {
            return ((XmlNode)currObject).Name;
        }

        protected override string ReadAttribute(string name) {
            XmlAttribute attribute = Node.Attributes[name];
            if (attribute != null)
                return attribute.Value;
            return null;
        }

        /// <summary>
        /// Yields child nodes, not strings; GetElementName then takes each node's Name.
        /// </summary>
        protected override IEnumerable GetSubKeyNames() {
            return new XmlChildEnumerator(Node);
        }

        protected override void FinalizeObject(object cobject) {
        }
    }
}
