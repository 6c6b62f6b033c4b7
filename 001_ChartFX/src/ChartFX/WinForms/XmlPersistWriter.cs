/*
 * Writes persisted settings as indented XML to a stream. Start writes the declaration and root tag
 * and Dispose closes the root and flushes, so every other call must come between them. Opening
 * tags are not written at once but buffered in textStart, with matching closerStack entries; the
 * first value written flushes the buffer, and closing an element that got no content either drops
 * its buffered tag or turns it into an empty element. Inline objects write their members as tags
 * prefixed by currentTitle inside the parent element.
 */
namespace ChartFX.WinForms {
	using System;
	using System.Drawing;
	using System.IO;
	using System.Text;
	using System.Collections;
    using System.ComponentModel;
    using System.Globalization;
    using ChartFX.WinForms.Internal;
    using CultureInfo = System.Globalization.CultureInfo;
    using System.Security;

    internal sealed class XmlPersistWriter: IPersistBase {
		private TextWriter writer;
        private PersFlags currentFlags;
        private int _fileContents = 0;
        // title of the section we are actually in 
        private string currentTitle = null;
        // buffer containing text not written to file yet 
        private System.Text.StringBuilder textStart;
        // repeat number of tabulations, used for beatifying the output 
        private int nTabs;
        private int fileVersion;
        private CultureInfo culture;
        /// <summary>
        /// Root tag name kept from Start so that Dispose can close it.
        /// </summary>
        private string closeTag = "";

        // stack with the open tags, used to write the matching closing tag
        // or to drop a tag that got no content
        private class ElementEntry 
        {
            public string Name;
            public string Text; 
            public ElementEntry(string newTag, string newTabedTag)
            {
                Name = newTag;
                Text = newTabedTag;
            }
        }

        private class ElementStack 
        {
            private Stack stack;

            public ElementStack() 
            {
                stack = new Stack();
            }

            public void Push(ElementEntry newCloser) {
                stack.Push(newCloser);
            }
            public ElementEntry Pop() {
                return (ElementEntry)stack.Pop();
            }
            public void Clear() {
                stack.Clear();
            }
        }
        private ElementStack closerStack;

        public XmlPersistWriter(Stream stream, CultureInfo culture, PersFlags flags) {
            this.writer = new StreamWriter(stream, System.Text.Encoding.UTF8);
            // Indent is always set, whatever flags the caller passes.
            this.currentFlags = PersFlags.Indent | flags;
            this.textStart = new StringBuilder(256);
            // A null culture falls back to the current culture; it formats values and upper-cases
            // most tag names.
            this.culture = culture == null ? CultureInfo.CurrentCulture : culture;
            this.closerStack = new ElementStack();
        }

        public bool Start(object context, string className, PersFlags flags) {
			closeTag = className;
            this.writer.WriteLine("<?xml version=\"1.0\" encoding=\"UTF-8\"?>");  
			this.writer.WriteLine("<{0}>", closeTag); 
			// Children of the root are indented by one tab.
			this.nTabs++;
            // Any entries left over from earlier use are discarded.
            this.closerStack.Clear();
			return true;
		}

        // inserts a tab before a string and writes it on the stream
		private void WriteLine(string s, params object[] pa) {
            System.Text.StringBuilder buff = new System.Text.StringBuilder();
            buff.Append((char)9, nTabs);
            writer.Write(buff);
			writer.WriteLine(s,pa);
		}

        // writes the value and the tag for a variable
		private bool Checknwrite(string s, object val, object defval) {
            // Only values that differ from their default are written; a null value or one equal to
            // defval produces nothing and returns false. Writing first flushes any buffered
            // opening tags so that the value lands inside them.
            if (val != null && !val.Equals(defval)) {
                FlushAppend();
                // A named value becomes a tag of currentTitle plus the upper-cased name, e.g.
                // currentTitle GRID and name Color give <GRIDCOLOR>Red</GRIDCOLOR>; a null name
                // writes the escaped value alone on its line, as inside an ITEM element.
                if (s != null)
                    WriteLine("<{2}{0}>{1}</{2}{0}>", s.ToUpper(culture), SecurityElement.Escape(Convert.ToString(val, culture)), currentTitle);
                else
                    WriteLine("{0}", SecurityElement.Escape(Convert.ToString(val, culture)));
                return true;
            }
			return false;
		}

        // called whenever we close a <> tag so we update the stream at proper time 
        private void FlushAppend() {
            // Writing and emptying the buffer marks every pending tag as written, which
            // DoCloseElement detects from a zero length.
            while (textStart.Length > 0) {
                writer.Write(textStart);
                textStart.Length = 0;
            }
        }

        public bool Serialize(string name, ref bool val, bool defval) {
            return this.Checknwrite(name, val, defval); 
        }

        bool IPersistBase.Serialize(string name, ref int val, int defval) {
            return this.Checknwrite(name, val, defval); 
        }

        bool IPersistBase.Serialize(string name, ref short val, short defval) {
            return this.Checknwrite(name, val, defval); 
        }

        bool IPersistBase.Serialize(string name, ref double val, double defval) {
            return this.Checknwrite(name, val, defval); 
        }

        bool IPersistBase.Serialize(string name, ref float val, float defval) {
            return this.Checknwrite(name, val, defval); 
        }

        public bool Serialize(string name, ref string val) {
            return Checknwrite(name, val, null);
        }

        bool IPersistBase.Serialize(string name, ref Color val) {
            // An empty colour is skipped; unnamed colours get a # before Color.Name so they can be
            // told apart from named ones.
            if (!val.IsEmpty) {
                if (!val.IsNamedColor) {
                    return Checknwrite(name, "#" + val.Name, null);
                } else {
                    return Checknwrite(name, val.Name, null);
                }
            }
            return false;
        }

        bool IPersistBase.Serialize(string name, ref Point val) {
            if (!val.IsEmpty) {
                return Checknwrite(name, val.ToString(), null);
            }
            return false;
        }

        bool IPersistBase.Serialize(string name, ref Image val) {
            return false;
        }

        bool IPersistBase.Serialize(string name, ref Font val) {
            if (val != null)
            {
                // The font is written as its own element, its opening tag buffered as in
                // OpenElement but without a closerStack entry.
                int lastSize = textStart.Length;
                textStart.Append((char)9, nTabs++);
                name = name.ToUpper(culture);
                textStart.Append(string.Format(culture, "<{0}>\r\n", name));
                string Name = val.Name;
                float Size = val.Size;
                bool Bold = val.Bold;
                bool Italic = val.Italic;
                bool Underline = val.Underline;
                bool Strikeout = val.Strikeout;
                // Each property is written only when it differs from the defaults Arial, size 8
                // and regular style.
                Checknwrite("Name", Name, "Arial");
                Checknwrite("Size", (double)Size, (double)8);
                Checknwrite("Bold", Bold, false);
                Checknwrite("Italic", Italic, false);
                Checknwrite("Underline", Underline, false);
                Checknwrite("Strikeout", Strikeout, false);
                nTabs--;
                // If nothing was written, the buffer still holds the font tag, so truncating back
                // to lastSize removes it and the font leaves no trace; otherwise a property
                // flushed the tag and the closing tag is due.
                if (textStart.Length != 0)
                    textStart.Length = lastSize;
                else
                    WriteLine("</{0}>", name);
                return true;
            }
            return false;
        }

        public Enum SerializeEnum(string name, Enum val, Enum defval) {
            this.Checknwrite(name, val, defval);
            return val;
        }

        Enum IPersistBase.Serialize(string name, Enum val, Enum defval) {
            return SerializeEnum(name, val, defval);
        }

        public object Serialize(string name, object val, string classname, ObjFlags flags) {
            return Serialize(name, val, classname, null, flags);
        }

        PersFlags IPersistBase.Flags {
            get {
                return currentFlags;
            }
            set {
                currentFlags = value;
            }
        }

        int IPersistBase.FileContents { get { return _fileContents; } set { _fileContents = value; } }
        int IPersistBase.FileVersion { get { return fileVersion; } set { fileVersion = value; } }
        CultureInfo IPersistBase.Culture { get { return culture; } set { culture = value; } }

        // this should be called after the last closing tag
        public void Dispose() {
            // Undoes Start's indent, closes the root tag and flushes; the writer itself is left
            // open.
            nTabs--;
			this.writer.WriteLine ("</{0}>", closeTag);

            writer.Flush();
        }

        public bool CanSerialize(string name) {
            return true;
        }

        /// <summary>
        /// The writer never creates objects, so this delegate is always null and assignments are
        /// ignored.
        /// </summary>
        EventHandler IPersistBase.CreateObjectDelegate { get { return null; } set { } }

        // these are the bounds of the <> tags 
        public bool OpenElement(string tag) {
            return OpenElement(tag, string.Empty);
        }

        private bool OpenElement(string tag, string attrs) {
            if (attrs == null)
                attrs = string.Empty;
            tag = tag.ToUpper();            
            // The tag only goes into the buffer, indented by the current depth, so nothing reaches
            // the stream unless content follows; the pushed entry records the exact text so that a
            // close can remove it.
            textStart.Append((char)9, this.nTabs++);
            string newTag = String.Format(culture, "<{0}{1}>\r\n", tag, attrs);
            textStart.Append(newTag);
            // save it for to know the exact tag for the closing</>
            closerStack.Push(new ElementEntry(tag, newTag));
            return true;
        }
        
        public void CloseElement() {
            DoCloseElement(true);
        }

        private bool DoCloseElement(bool emit) {
            // Pops the entry pushed by the matching OpenElement; after the decrement, nTabs equals
            // the tab count buffered before that tag.
            ElementEntry top = closerStack.Pop();
            this.nTabs--;
            // A non-empty buffer means nothing has been written since this tag opened.
            if (textStart.Length != 0) {
                if (emit) {
                    // With emit true the empty element is dropped by cutting its tabs and tag text
                    // off the buffer: at depth 1 the entry <AXIS>\r\n is 8 characters plus one
                    // tab, so 9 are removed. Parent tags still pending stay in the buffer.
                    textStart.Length -= top.Text.Length + nTabs;
                    return false;
                }
                // turn the pending tag into an empty element
                textStart.Insert(textStart.Length - 3, '/');
                FlushAppend();
            } else {
                // The opening tag was already written, so the matching closing tag follows at the
                // element's own indent.
                WriteLine("</{0}>", top.Name); 
            }
            return true; 
        }
            
        // is called for items of arrays too
        // these afterwards should be held in the ITEM tag 
        private object Serialize(string name, object val, string classname, string attrs, ObjFlags flags) {
            // A null object writes nothing, not even an empty element.
            if (val == null) {
                return null;
            }
            bool newElement = false;

            if (name != null)
                name = name.ToUpper(culture);
            // Inline and NoElement objects get no element of their own; their members go straight
            // into the current one.
            if (name != null && (flags & (ObjFlags.Inline | ObjFlags.NoElement)) == 0) {
                string elementAttrs = attrs != null ? attrs : string.Empty;
                // When no class name is given and NoType is clear, a type attribute records val's
                // runtime type; under FullType an assembly attribute is added only for types from
                // an assembly other than this writer's.
                if (classname == null && (flags & ObjFlags.NoType) == 0) {
                    Type type = val.GetType();
                    classname = type.ToString();
                    System.Reflection.Assembly cfxAssembly = type.Assembly;
                    if ((flags & ObjFlags.FullType) != 0 && (object)cfxAssembly != (object)GetType().Assembly)
                        elementAttrs += String.Format(culture, " type=\"{0}\" assembly=\"{1}\"", classname, this.GetAssemblyName(cfxAssembly));
                    else
                        elementAttrs += String.Format(culture, " type=\"{0}\"", classname);
                }
                OpenElement(name, elementAttrs);                
                newElement = true;
            }

            IPersistable persist = val as IPersistable;
            if (persist != null) {
                string savedTitle = null;
                // For Inline objects the name is appended to currentTitle so that their members
                // become prefixed tags, and the old title is restored afterwards; nested inline
                // objects accumulate prefixes, e.g. A then B give tags starting with AB.
                if ((flags & ObjFlags.Inline) != 0) {
                    savedTitle = currentTitle;
                    if (currentTitle == null)
                        currentTitle = name;
                    else
                        currentTitle += name;
                }
                persist.Serialize(true, this);
                if ((flags & ObjFlags.Inline) != 0)
                    currentTitle = savedTitle;
            }
            // An object can be both IPersistable and a collection; its items are written after its
            // own members.
            if ((flags & (ObjFlags.Collection | ObjFlags.IndexedCollection)) != 0)
                this.SerializeCustomTypes(val, flags);
            // Only a plain element, with no FullType and no caller attributes, is dropped when
            // empty; one with index attributes or under FullType is kept as an empty element.
            if (newElement)
                this.DoCloseElement((flags & ObjFlags.FullType) == 0 && string.IsNullOrEmpty(attrs));
            return val;
        }

        private void SerializeCustomTypes(object value, ObjFlags flags) {
            System.Collections.IEnumerable enumerable = value as System.Collections.IEnumerable;
            ChartFX.WinForms.Internal.IListPersist lpers = value as ChartFX.WinForms.Internal.IListPersist;
            ObjFlags itemFlags;
            // Items keep their type attribute under StringItems; otherwise they are written
            // without one.
            if ((flags & ObjFlags.StringItems) != 0)
                itemFlags = 0;
            else
                itemFlags = ObjFlags.NoType;
            if (enumerable != null) {
                string[] tagNames = null;
                int nTags = 0;
                if (lpers != null)
                    nTags = lpers.GetIndexes(out tagNames);
                int count = 0;
                System.Collections.IEnumerator items = enumerable.GetEnumerator();
                try {
                    while (items.MoveNext()) {
                        object val = items.Current;
                        if (val != null) {
                            object key = val;
                            Type desiredType = val.GetType();
                            StringBuilder attrs = new StringBuilder();
                            if (lpers != null) {
                                int[] indexes;
                                lpers.EnumeratedItemToIndex(val, out indexes, out key);

                                for (int i = 0; i < nTags; i++) {
                                    // Missing indexes fall back to the running count; with
                                    // tagNames row and col and indexes 2 and 3, the attributes are
                                    // row="2" col="3".
                                    int index = indexes != null ? indexes[i] : count;
                                    attrs.Append(String.Format(culture, " {0}=\"{1}\"", tagNames[i], index));
                                }
                                Serialize("ITEM", key, null, attrs.ToString(), itemFlags);
                            }
                            else {
                                if ((flags & ObjFlags.IndexedCollection) != 0)
                                    attrs.Append(String.Format(culture, " index=\"{0}\"", count));
                                // Simple types are converted to text with their TypeConverter in
                                // the writer's culture and written as the bare content of an ITEM;
                                // a value that converts to null leaves an empty <ITEM/> element.
                                if (ReflectionHelper.IsSimpleType(desiredType)) {
                                    TypeConverter converter = TypeDescriptor.GetConverter(desiredType);
                                    OpenElement("ITEM", attrs.ToString());
                                    Checknwrite(null, converter.ConvertTo((ITypeDescriptorContext)null, this.culture, key, typeof(string)), null);
                                    this.DoCloseElement(false);
                                }
                                else {
                                    Serialize("ITEM", key, null, attrs.ToString(), itemFlags);
                                }
                            }
                        }
                        // The count also advances over null items, which are skipped, so index
                        // attributes keep the items' positions: items a, null, b get indexes 0 and
                        // 2.
                        count++;
                    }
                }
                finally {
                    IDisposable disposable = items as IDisposable;
                    if (disposable != null)
                        disposable.Dispose();
                }
            }
        }

        private string GetAssemblyName(System.Reflection.Assembly asm) {
            // Whether DoubleQuoteCfxAssemblyNames is set is passed on to the helper that
            // normalizes the name.
            return ReflectionHelper.GetNormalizedAssemblyName(asm, (currentFlags & PersFlags.DoubleQuoteCfxAssemblyNames) != 0);
        }
    }
}
