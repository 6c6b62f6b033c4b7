/*
 * Moves chart state to and from an IPersistBase, with a saving flag choosing direction while the
 * same persist calls both write and read. Values returned by persist are assigned back to the
 * fields, so a load replaces them. A compact flag chooses between terse entries (whole enum
 * values, a palette name, frame border and background) and full entries (named bits, whole
 * objects). After a load, styles, message text, docked bars and toolbar commands are reapplied to
 * the chart. Two helpers strip an attribute code from every attribute set and collect the axes of
 * all panes.
 */
namespace ChartFX.WinForms
{
    using System;
    using System.Collections;
    using System.ComponentModel;
    using System.Runtime.Serialization;
    using System.Windows.Forms;
    using ChartFX.WinForms.Internal;

    public partial class Chart : Control, IFrameClient, IAdornmentHost, IContainerX, IDualData, IDataAmbient, IPaintDCHost, IDeserializationCallback, ISupportInitialize, IChartCompatible, IPersistable, ISerializable
    {
        /// <summary>
        /// Compact mode stores AllowChanges and ExtraStyle as whole enum values compared against
        /// their defaults. Full mode instead stores one named entry per bit through
        /// ChartUtilities.SerializeFlag, which returns the flags with that bit as written or read.
        /// </summary>
        private void SerializeStyleFlags(bool saving, IPersistBase persist, bool compact)
        {
            // Starting from the current extraStyles lets the full path change only the four named
            // bits (0x10000, 0x40000, 0x20000, 0x200) and keep every other style bit.
            ChartStyles styles = this.extraStyles;
            if (compact)
            {
                this.allowChanges = (AllowChanges) persist.Serialize("AllowChanges", this.allowChanges, AllowChanges.Default);
                styles = (ChartStyles) persist.Serialize("ExtraStyle", this.extraStyles, ChartStyles.Default);
            }
            else
            {
                uint flags = (uint) this.allowChanges;
                flags = ChartUtilities.SerializeFlag(persist, "AllowDrag", flags, 1, false, true);
                // AllowDrag is bit 1 of allowChanges; it is stored back at once because the flags
                // variable is then reused for the style bits.
                this.allowChanges = (AllowChanges) flags;
                flags = (uint) styles;
                flags = ChartUtilities.SerializeFlag(persist, "CrossHairs", flags, 65536, false, true);
                flags = ChartUtilities.SerializeFlag(persist, "ContextMenus", flags, 262144, true, true);
                flags = ChartUtilities.SerializeFlag(persist, "ToolTips", flags, 131072, true, true);
                flags = ChartUtilities.SerializeFlag(persist, "Monochrome", flags, 0x200, false, true);
                styles = (ChartStyles) flags;
            }
            // Styles are applied through SetChartStyles only on load; saving leaves the chart
            // unchanged.
            if (!saving)
            {
                this.SetChartStyles(styles);
            }
        }

        /// <summary>
        /// A StringTable boolean says whether any pairs follow. Pairs are Key then Value entries,
        /// ended by an empty Key. On load each pair goes to SetMessageText until a null or empty
        /// key is read.
        /// </summary>
        private void SerializeStringTable(bool saving, IPersistBase persist)
        {
            bool flag = this.propertyBag != null;
            // On save this writes whether propertyBag exists; on load it reads that marker, and
            // false means no pairs were stored.
            persist.Serialize("StringTable", ref flag, false);
            if (!flag)
            {
                return;
            }
            string str = string.Empty;
            if (saving)
            {
                foreach (string key in this.propertyBag.Keys)
                {
                    str = key;
                    persist.Serialize("Key", ref str);
                    str = (string) this.propertyBag[key];
                    persist.Serialize("Value", ref str);
                }
                // The empty key is the terminator the load loop stops on, so a key of length zero
                // cannot be stored as a real entry.
                str = string.Empty;
                persist.Serialize("Key", ref str);
            }
            else
            {
                string key = string.Empty;
                while (true)
                {
                    persist.Serialize("Key", ref key);
                    if ((key == null) || (key.Length == 0))
                    {
                        return;
                    }
                    persist.Serialize("Value", ref str);
                    this.SetMessageText(key, str);
                }
            }
        }

        /// <summary>
        /// Full mode persists the whole Palette object. Compact mode persists only its name,
        /// writing nothing for "Default", and on load builds a Palette from the name read.
        /// </summary>
        private void SerializePalette(bool saving, IPersistBase persist, bool compact)
        {
            if (!compact)
            {
                if (!saving)
                {
                    // A fresh Palette gives the load an object to fill in place of the current
                    // one.
                    this.activePalette = new Palette();
                }
                this.activePalette = (Palette) persist.Serialize("Palette", this.activePalette, null, ObjFlags.None);
                return;
            }
            string str = this.activePalette.Name;
            if (saving && (str == "Default"))
            {
                return;
            }
            persist.Serialize("Palette", ref str);
            if (saving)
            {
                return;
            }
            // A null name after reading, as when no Palette entry was stored, falls back to
            // "Default", mirroring the skip on save.
            if (str == null)
            {
                str = "Default";
            }
            this.activePalette = new Palette(str);
        }

        /// <summary>
        /// On a compact load with an existing collection, persist's CreateObjectDelegate is routed
        /// to extensions.OnCreateObject while the collection is read, and the previous handler is
        /// handed to the collection. Otherwise ChartDefaults.Extensions change flags are applied
        /// before reading.
        /// </summary>
        private void SerializeExtensions(bool saving, IPersistBase persist, bool compact)
        {
            if (saving)
            {
                persist.Serialize("Extensions", this.extensions, "ExtensionCollection", ObjFlags.None);
                return;
            }
            EventHandler handler = null;
            bool flag = false;
            if (compact && (this.extensions != null))
            {
                handler = persist.CreateObjectDelegate;
                flag = true;
                this.extensions.CreateObjectDelegate = handler;
                persist.CreateObjectDelegate = new EventHandler(this.extensions.OnCreateObject);
            }
            else
            {
                this.ApplyChangeFlags(ChartDefaults.Extensions);
            }
            this.extensions = (ExtensionCollection) persist.Serialize("Extensions", this.extensions, "ExtensionCollection", ObjFlags.None);
            // The flag records whether the delegate was swapped, so the original handler is
            // restored only in that case.
            if (flag)
            {
                persist.CreateObjectDelegate = handler;
            }
        }

        /// <summary>
        /// Persists commands (full mode only), both toolbars, the legend box and the data grid,
        /// then either the frame's border and background (compact) or the whole frame (full). On
        /// load it ends by ensuring the command collection and applying commands to both toolbars.
        /// </summary>
        private void SerializeComponents(bool saving, IPersistBase persist, bool compact)
        {
            if (!compact)
            {
                // Keeping the prior collection lets the load tell EnsureCommandCollection whether
                // persist returned a different object.
                CommandCollection previousCommands = this.commands;
                this.commands = (CommandCollection) persist.Serialize(null, this.commands, "CommandCollection", ObjFlags.None);
                if (!saving && (this.commands != null))
                {
                    this.EnsureCommandCollection(true, previousCommands != this.commands, true);
                }
            }
            this.toolBar = (ToolBar) persist.Serialize("ToolBar", this.toolBar, "ToolBar", ObjFlags.None);
            this.bottomToolBar = (ToolBar) persist.Serialize("MenuBar", this.bottomToolBar, "ToolBar", ObjFlags.None);
            this.legendPanel = (LegendBox) persist.Serialize("LegendBox", this.legendPanel, "LegendBox", ObjFlags.None);
            // When bit 0x800000 of FileContents is set, the DataGrid entry is neither written nor
            // read.
            if ((persist.FileContents & 0x800000) == 0)
            {
                this.grid = (DataGrid) persist.Serialize("DataGrid", this.grid, "DataGrid", ObjFlags.None);
            }
            if (compact)
            {
                if (saving)
                {
                    persist.Serialize("Border", this.frame.Border, null, ObjFlags.Polymorphic);
                    persist.Serialize("Background", this.frame.Background, null, ObjFlags.Polymorphic);
                }
                else
                {
                    IAdornment border = (IAdornment) persist.Serialize("Border", this.frame.Border, null, ObjFlags.Polymorphic);
                    // If a load returns no border, the current border is cleared only when Merge
                    // is not among the persist flags; otherwise the existing border is kept. The
                    // same rule applies to the background.
                    if ((border != null) || ((persist.Flags & PersFlags.Merge) == 0))
                    {
                        this.frame.Border = border;
                    }
                    border = (IAdornment) persist.Serialize("Background", this.frame.Background, null, ObjFlags.Polymorphic);
                    if ((border != null) || ((persist.Flags & PersFlags.Merge) == 0))
                    {
                        this.frame.Background = border;
                    }
                    // After a compact load, bars that were read are attached to the frame if
                    // unattached, or have their visibility reapplied.
                    this.UpdateDockableBar(this.toolBar);
                    this.UpdateDockableBar(this.bottomToolBar);
                    this.UpdateDockableBar(this.legendPanel);
                    this.UpdateDockableBar(this.grid);
                }
            }
            else
            {
                if (!saving)
                {
                    // The draw surface is hidden before the frame object is replaced by the load.
                    this.SetDrawSurfaceVisible(false);
                }
                this.frame = (DockableFrame) persist.Serialize(null, this.frame, null, ObjFlags.None);
            }
            if (saving)
            {
                return;
            }
            // This runs after every bar is loaded so the commands reach the loaded toolbars; the
            // bottom bar is passed true, the top bar false.
            this.EnsureCommandCollection(false, false, false);
            ChartCommandRenderer.ApplyCommands(this.commands, this.toolBar, false, this.InteractiveImage);
            ChartCommandRenderer.ApplyCommands(this.commands, this.bottomToolBar, true, this.InteractiveImage);
        }

        /// <summary>
        /// Null bars are ignored; a bar already in a frame reassigns Visible to itself so its
        /// setter runs again, and an unframed bar is added to the chart.
        /// </summary>
        private void UpdateDockableBar(IDockableBar bar)
        {
            if (bar == null)
            {
                return;
            }
            if (bar.Frame != null)
            {
                bar.Visible = bar.Visible;
            }
            else
            {
                this.AddDockableBar(bar);
            }
        }

        /// <summary>
        /// Strips the code from series and point attribute sets and its multi-flag bit from the
        /// global mask. Returns true only when neither set exists and conditional attributes are
        /// null or empty; for example, with only three conditional attributes it returns false.
        /// </summary>
        internal bool RemoveAttribute(AttributeCode attributeCode)
        {
            if (this.seriesAttributes != null)
            {
                this.seriesAttributes.RemoveAttributeFromAll(attributeCode);
            }
            if (this.pointAttributes != null)
            {
                this.pointAttributes.RemoveAttributeFromAll(attributeCode);
            }
            this.globalAttributes.MultiMask &= ~AttributesBase.AttributeCodeToMultiFlag(attributeCode);
            if ((this.pointAttributes != null) || (this.seriesAttributes != null))
            {
                return false;
            }
            if (this.conditionalAttributes == null)
            {
                return true;
            }
            return this.conditionalAttributes.Count == 0;
        }

        /// <summary>
        /// Axes are collected pane by pane in pane order, then xAxes are appended when requested,
        /// into a new array sized to the total count.
        /// </summary>
        internal Axis[] GetAllAxes(bool includeAxisX)
        {
            ArrayList list = new ArrayList();
            foreach (Pane pane in this.panes)
            {
                list.AddRange(pane.Axes);
            }
            if (includeAxisX)
            {
                list.AddRange(this.xAxes);
            }
            Axis[] axes = new Axis[list.Count];
            list.CopyTo(axes);
            return axes;
        }
    }
}
