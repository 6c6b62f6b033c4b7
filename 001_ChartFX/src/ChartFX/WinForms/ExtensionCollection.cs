/*
 * Keeps the extension and gallery objects added to a chart. A main list holds every object, and
 * further lists, created on demand, group extensions by the IPaintX, IMouseX, IKeyboardX and
 * IDataX interfaces so that InvokeExtensionMethod can call only those of one kind.
 * AddObjectToContainer does all adding: it sets the chart as ambient, replaces a gallery object of
 * the same exact type in place, and attaches extensions and sets up their commands. Galleries
 * registered under integer keys feed the chart's gallery commands. AttachToChart moves the whole
 * set between charts, and nothing is attached and no commands are set up until the chart field is
 * set.
 */
namespace ChartFX.WinForms {
using System;
using System.Drawing.Design;
using System.Reflection;
using System.ComponentModel;
using System.Windows.Forms;
using System.Collections;
using System.Globalization;

  using ChartFX.WinForms.Internal;

  /// <include file='include/wf_global.xml' path='chartfx/class[@name="ExtensionCollection"]/*' /> 
  public sealed class ExtensionCollection : ICollection, IPersistable {
    #region internals

    /// <summary>
    /// Pairs a gallery object with the index given when it was registered; FindGalleryType hands
    /// both back for a key.
    /// </summary>
    internal sealed class GalleryEntry {
      internal IGalleryType GalleryType;
      internal int Index;
      public GalleryEntry(IGalleryType galleryType, int index) {
        GalleryType = galleryType;
        Index = index;
      }
    }
    #endregion

    #region constructors
    /// <include file='include/wf_global.xml' path='chartfx/constructor[@name="ExtensionCollection.ExtensionCollection"]/*' />
    public ExtensionCollection() {
      // One list per entry in extensionTypes, so the two arrays share slot numbers; only slot 0 is
      // made here, the others are created when an extension first needs them.
      typeLists = new System.Collections.ArrayList[extensionTypes.Length];
      typeLists[0] = new ArrayList();
    }
    /// <summary>
    /// The owner becomes the container that Add and AddAndGetIndex attach extensions to.
    /// </summary>
    internal ExtensionCollection(Chart owner) : this() {
      chart = owner;
    }
    #endregion

    #region serialize

    /// <summary>
    /// saving true writes Count and then Item0, Item1 and so on. On load, Count is read first and each
    /// item is merged through ReplaceInTypeLists.
    /// </summary>
    void IPersistable.Serialize(bool saving, IPersistBase ps) {
      int count = 0;
      CultureInfo culture = ps.Culture;
      if (saving) {
        count = MainList.Count;
        ps.Serialize("Count", ref count, 0);
        int index = 0;
        foreach (object item in MainList) {
          // Item names use the persistence culture, so Item0, Item1 and so on are numbered the
          // same way on load.
          ps.Serialize("Item" + index.ToString(culture), item, null, ObjFlags.HidePublic);
          index++;
        }
      }
      else {
        ps.Serialize("Count", ref count, 0);
        for (int index = 0; index < count; index++) {
          object item = ps.Serialize("Item" + index.ToString(culture), null, null, ObjFlags.HidePublic);
          // A loaded object takes the place of a same-type object already present instead of being
          // added next to it.
          ReplaceInTypeLists(item);
        }
      }
    }
    #endregion

    #region private

    /// <summary>
    /// Slot 0 is typeof(object), so the item always leaves the main list as well as every interface
    /// list it belongs to.
    /// </summary>
    private void RemoveFromTypeLists(object item) {
      for (int slot = 0; slot < extensionTypes.Length; slot++) {
        if (extensionTypes [slot].IsInstanceOfType (item) && typeLists [slot] != null)
          typeLists [slot].Remove (item);
      }
    }
    /// <summary>
    /// Replaces, in every matching slot, each entry whose own type the loaded object is an instance
    /// of, so a derived object also replaces its base. With no match it is added through
    /// AddObjectToContainer with a null container, so it is not attached.
    /// </summary>
    private void ReplaceInTypeLists(object loaded) {
      bool found = false;
      for (int slot = 0, i; slot < extensionTypes.Length; slot++) {
        if (!extensionTypes [slot].IsInstanceOfType (loaded))
          continue;
        ArrayList typeList = typeLists [slot];
        if (typeList == null)
          continue;
        i = 0;
        while (i < typeList.Count) {
          // Null entries are skipped because GetType cannot be called on them.
          if (typeList [i] != null && typeList [i].GetType().IsInstanceOfType (loaded)) {
            typeList [i] = loaded;
            found = true;
          }
          i++;
        }
      }
      if (!found)
        AddObjectToContainer (null, loaded);
    }
    /// <summary>
    /// A non-gallery item keeps key 0. A gallery with no registered entry gets the fallback key
    /// from FindGalleryIndex, which is still passed to RemoveGalleryCommand.
    /// </summary>
    private void UnregisterGallery(object item) {
      IGalleryType igt = item as IGalleryType;
      int key = 0, index;
      if (igt != null) {
        key = FindGalleryIndex (igt, out index);
        if (galleries != null)
          galleries.Remove (key);
      }
      if (chart != null)
        ChartCommandRenderer.RemoveGalleryCommand (chart, key);
    }
    #endregion

    #region IEnumerable Members

    System.Collections.IEnumerator IEnumerable.GetEnumerator() {
      return this.MainList.GetEnumerator();
    }

    #endregion

    #region internal

    /// <summary>
    /// Casts the owning chart to the container, so extensions added here are attached; the result
    /// is the first gallery key from AddObjectToContainer or 0.
    /// </summary>
    internal int AddAndGetIndex(object item) {
      return AddObjectToContainer ((IContainerX) chart, item);
    }
    /// <summary>
    /// With detach, the chart's active gallery is reset if it is one of these items, then
    /// everything is detached from the chart. The chart reference is then restored, so the
    /// collection stays with its chart while empty.
    /// </summary>
    internal void ClearLists(bool detach) {
      Chart savedChart = chart;
      if (detach) {
        // ResetGalleryAttributes returns true only after switching to Lines, and only one object
        // can be the active gallery, so the loop stops there.
        foreach (object item in this.MainList)
          if (ResetGalleryAttributes (item, chart))
            break;

        AttachToChart (null);
      }

      // Interface lists are dropped to null, so AddObjectToContainer will create them again; slot
      // 0 is only cleared because MainList reads it directly.
      for (int slot = 1; slot < typeLists.Length; slot++)
        if (typeLists[slot] != null) {
          typeLists[slot].Clear();
          typeLists[slot] = null;
        }

      typeLists[0].Clear();
      if (detach) {
        chart = savedChart;
        // With the list now empty, this clears the chart's NoDesignTimeSerializeSeries flag.
        RefreshSeriesFlag();
      }
    }

    private System.Collections.ArrayList MainList {
      get {return typeLists[0];}
    }
    /// <summary>
    /// With no entry for the key, index is set to 0 and null is returned.
    /// </summary>
    internal IGalleryType FindGalleryType(int key, out int index) {
      if (galleries != null) {
        GalleryEntry entry = (GalleryEntry) galleries [key];
        if (entry != null) {
          index = entry.Index;
          return entry.GalleryType;
        }
      }
      index = 0;
      return null;
    }

    /// <summary>
    /// The built-in gallery a gallery object draws; None for an object of an extension, which
    /// FindGalleryIndex looks up instead.
    /// </summary>
    internal Gallery GetBuiltInGallery(IGalleryType galleryType) {
      // Tests run in order, so an object matching more than one of these classes gets the first
      // gallery listed.
      if (galleryType is Galleries.Line) return Gallery.Lines;
      if (galleryType is Galleries.Bar) return Gallery.Bar;
      if (galleryType is Galleries.Area) return Gallery.Area;
      if (galleryType is Galleries.Scatter) return Gallery.Scatter;
      if (galleryType is Galleries.Pie) return Gallery.Pie;
      if (galleryType is Galleries.Curve) return Gallery.Curve;
      if (galleryType is Galleries.Pareto) return Gallery.Pareto;
      if (galleryType is Galleries.HighLow) return Gallery.HighLowClose;
      if (galleryType is Galleries.Surface) return Gallery.Surface;
      if (galleryType is Galleries.Radar) return Gallery.Radar;
      if (galleryType is Galleries.Pyramid) return Gallery.Pyramid;
      if (galleryType is Galleries.Bubble) return Gallery.Bubble;
      return Gallery.None;
    }

    /// <summary>
    /// Scans the table for the same object reference, since the table is keyed by gallery key and
    /// not by object. With no match, index is 0 and the fixed fallback key is returned.
    /// </summary>
    internal int FindGalleryIndex(IGalleryType galleryType, out int index) {
      if (galleries != null)
        foreach (DictionaryEntry entry in galleries)
          if (((GalleryEntry) entry.Value).GalleryType == galleryType) {
            index = ((GalleryEntry) entry.Value).Index;
            return (int) entry.Key;
          }

      index = 0;
      return 29482;
    }

    internal int AddObjectToContainer(IContainerX container, object item) {
      if (chart != null)
        AmbientUtils.SetAmbient (item, chart);

      IGalleryType gt = item as IGalleryType;
      IExtensionX ext = item as IExtensionX;

      // A gallery object with the same exact runtime type as one already present replaces it at
      // the same position, which keeps one object per gallery class.
      if (gt != null) {
        ArrayList list = MainList;
        for (int i = 0; i < list.Count; i++) {
          object existing = list [i];
          if (existing.GetType() != item.GetType())
            continue;

          if (item != existing)
            list [i] = item;

          // With no registered galleries there are no entries to update, so the result is 0.
          if (galleries == null)
            return 0;

          int index;
          int first = FindGalleryIndex (existing as IGalleryType, out index);
          // The new object's NumTypes attribute gives how many consecutive keys, starting at the
          // old object's key, now point to it; for example first 40 and NumTypes 3 updates keys
          // 40, 41 and 42.
          int attr = (int) (gt.GetAttr (0, GalleryAttribute.NumTypes, 0, null));
          for (int k = 0; k < attr; k++) {
            GalleryEntry entry = (GalleryEntry) galleries [first + k];
            entry.GalleryType = gt;
          }
          return first;
        }

        // Extensions skip this because the slot loop below puts them in the main list, since
        // typeof(object) matches everything.
        if (ext == null)
          list.Add (gt);

        if (chart != null)
          ChartCommandRenderer.AddGalleryCommands (chart, gt);
      }

      if (ext != null) {
        ChartCommandRenderer.ResetCommandResources();

        // The extension goes into every slot whose type it implements; one that is both IPaintX
        // and IMouseX lands in slots 0, 1 and 2.
        for (int i = 0; i < extensionTypes.Length; i++) {
          if (!extensionTypes [i].IsInstanceOfType (ext))
            continue;
          ArrayList typeList = typeLists [i];
          if (typeList == null) {
            typeList = new ArrayList();
            typeLists [i] = typeList;
          }
          typeList.Add (ext);
        }

        if (container != null) {
          ext.Attach (container);
          UpdateSeriesFlag (ext);

          if (chart.ShouldSerializeCommands()) {
            ICommandCollection commandCollection = chart.Commands;
            // Dirty tracking is switched off while the extension adds its commands and then
            // restored to its earlier value, so the added commands are not marked as user changes.
            bool ignoreDirty = commandCollection.IgnoreDirty;
            commandCollection.IgnoreDirty = true;
            ext.InitializeCommands (chart.Commands);
            commandCollection.IgnoreDirty = ignoreDirty;
          }
        }
      }

      IAmbient ambient = chart;
      // In design mode the chart's property descriptors are refreshed so the designer shows
      // properties of the added object.
      if (ambient != null && ambient.DesignMode)
        TypeDescriptor.Refresh (chart);
      return 0;
    }

    internal void RegisterGallery(int key, IGalleryType galleryType, int index) {
      // The table is created on first registration; registering a key again overwrites its entry.
      if (galleries == null)
        galleries = new Hashtable();
      galleries [key] = new GalleryEntry (galleryType, index);
    }

    static private bool SkipsSeriesSerialization (IExtensionX extension) {
      return ((extension.ExtensionInfo.Flags & ExtensionInfo.Flag.NoDesignTimeSerializeSeries) != 0);
    }
    /// <summary>
    /// Only sets the flag; clearing it when an extension leaves is RefreshSeriesFlag's job.
    /// </summary>
    private void UpdateSeriesFlag(IExtensionX extension)      {
      if (SkipsSeriesSerialization (extension))
        chart.InternalFlag |= ChartFlags.NoDesignTimeSerializeSeries;
    }
    /// <summary>
    /// Clears the flag and sets it again if any remaining extension still asks to skip series
    /// serialization; with no chart it does nothing.
    /// </summary>
    private void RefreshSeriesFlag() {
      if (chart != null) {
        chart.InternalFlag &= ~ChartFlags.NoDesignTimeSerializeSeries;

        System.Collections.IEnumerator me = MainList.GetEnumerator();
        while (me.MoveNext()) {
          object o = me.Current;
          IExtensionX ext = o as IExtensionX;
          if (ext != null && SkipsSeriesSerialization (ext)) {
            chart.InternalFlag |= ChartFlags.NoDesignTimeSerializeSeries;
            break;
          }
        }
      }
    }

    /// <summary>
    /// The kind is used as the slot number, so it must line up with extensionTypes. The method is
    /// looked up by name on the slot's interface type, called on each extension in list order, and
    /// its result is cast to bool; the first true result stops the loop and is returned. An unused
    /// or out-of-range slot returns false.
    /// </summary>
    internal bool InvokeExtensionMethod(ExtensionKind kind, Enum methodName, params object[] args) {
      string method = methodName.ToString();
      int slot = (int)kind;
      if (slot >= this.typeLists.Length || this.typeLists[slot] == null) {
        return false;
      }
      bool handled = false;
      System.Collections.IEnumerator enumerator = this.typeLists[slot].GetEnumerator();
      while (enumerator.MoveNext()) {
        object item = enumerator.Current;
        MethodInfo methodInfo = extensionTypes[slot].GetMethod(method);
        if (methodInfo != null) {
          handled = (bool)methodInfo.Invoke(item, BindingFlags.Default, null, args, CultureInfo.InvariantCulture);
          if (handled) {
            break;
          }
        }
      }
      return handled;
    }

    /// <summary>
    /// Dirty tracking is off while every extension adds its commands, and its earlier value is
    /// restored afterwards.
    /// </summary>
    internal void InitializeAllCommands(CommandCollection commands) {
      ICommandCollection ac = (ICommandCollection)commands;
      bool ignoreDirty = ac.IgnoreDirty;
      ac.IgnoreDirty = true;

      System.Collections.IEnumerator enumerator = this.MainList.GetEnumerator();
      while (enumerator.MoveNext()) {
        object obj = enumerator.Current;
        IExtensionX ext = obj as IExtensionX;
        if (ext != null) {
          ext.InitializeCommands(commands);
        }
      }

      ac.IgnoreDirty = ignoreDirty;
    }

    internal void AttachToChart(Chart newChart) {
      IExtensionX ext;
      // Extensions are attached and given the ambient chart before commands are initialized, and
      // gallery commands are added last for every gallery object.
      if (newChart != null) {
        chart = newChart;
        if (chart.ShouldSerializeCommands())
          ((ICommandCollection) chart.Commands).ResetReserved();

        foreach (object item in MainList) {
          if ((ext = item as IExtensionX) != null) {
            AmbientUtils.SetAmbient (item, newChart);
            ext.Attach (newChart);
            UpdateSeriesFlag (ext);
          }
        }

        if (chart.ShouldSerializeCommands())
          InitializeAllCommands (chart.Commands);

        foreach (object item in MainList) {
          IGalleryType igt = item as IGalleryType;
          if (igt != null)
            ChartCommandRenderer.AddGalleryCommands (newChart, igt);
        }
      }
      else {
        if (chart != null && chart.ShouldSerializeCommands())
          ((ICommandCollection) chart.Commands).ResetReserved();

        // Removes the command of every registered gallery key, then drops the table, so later
        // lookups fall back to their defaults.
        if (chart != null && this.galleries != null) {
          foreach (DictionaryEntry entry in galleries)
            ChartCommandRenderer.RemoveGalleryCommand (chart, (int) entry.Key);
          galleries = null;
        }

        // Extensions are detached from last to first.
        for (int i = this.MainList.Count-1; 0<=i; i--)
          if ((ext = (this.MainList [i] as IExtensionX)) != null)
            ext.Attach (null);

        // Has to run before chart is cleared, because RefreshSeriesFlag does nothing without a
        // chart.
        RefreshSeriesFlag();
        chart = null;
      }
    }

    /// <summary>
    /// Switches the chart's gallery to Lines only when this object is the active extended gallery
    /// type on AllSeries, and returns whether it did.
    /// </summary>
    private static bool ResetGalleryAttributes(object item, Chart chart) {
      IGalleryTypeEx igt = item as IGalleryTypeEx;
      if (igt != null && chart != null) {
        GlobalAttributes all = chart.AllSeries;
        if (all.GalleryTypeEx == igt) {
          Gallery l = Gallery.Lines;
          all.ActivateGallery (l, (int) l, all.GetGalleryTypeAt (l), null, false);
          return true;
        }
      }
      return false;
    }

    /// <summary>
    /// During deserialization an object already in the main list is reused when it is a component
    /// and its type name equals the requested one; otherwise the request goes to the chained
    /// handler.
    /// </summary>
    internal void OnCreateObject(object sender, EventArgs e) {
      CreateSerializedObjectEventArgs args = (CreateSerializedObjectEventArgs) e;
      foreach (object item in MainList)
        if (item is IComponent)
          if (item.GetType().ToString() == args.Type.ToString()) {
            args.Object = item;
            return;
          }
      if (createObjectHandler != null)
        createObjectHandler (sender, e);
    }
    #endregion

    #region public properties

    internal EventHandler CreateObjectDelegate {
      get {return createObjectHandler;}
      set {createObjectHandler = value;}
    }
    /// <include file='include/wf_global.xml' path='chartfx/property[@name="ExtensionCollection.Count"]/*' />
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public int Count {
      get {
        return MainList.Count;
      }
    }
    #endregion

    #region public methods

    /// <include file='include/wf_global.xml' path='chartfx/method[@name="ExtensionCollection.Add"]/*' />
    public void Add(object obj) {
      // Same as AddAndGetIndex with the returned key dropped.
      AddObjectToContainer ((IContainerX) chart, obj);
    }

    /// <include file='include/wf_global.xml' path='chartfx/method[@name="ExtensionCollection.Remove"]/*' />
    public void Remove(object obj) {
      // The order matters: the object leaves the lists, stops being the active gallery, is
      // detached, the series flag is recomputed without it, and its gallery key and command are
      // removed.
      RemoveFromTypeLists (obj);
      ResetGalleryAttributes (obj, chart);

      IExtensionX ext = obj as IExtensionX;
      if (ext != null) {
        ext.Attach (null);
        RefreshSeriesFlag();
      }

      UnregisterGallery(obj);
    }

    /// <include file='include/wf_global.xml' path='chartfx/property[@name="ExtensionCollection.this[Int32]"]/*' />
    public object this[int n] {
      get {
        ArrayList a = MainList;
        // An index at or past Count returns null.
        return n < a.Count ? a[n] : null;
      }
    }

    /// <include file='include/wf_global.xml' path='chartfx/method[@name="ExtensionCollection.Find"]/*' />
    public object Find(Type type) {
      // Returns the first object in main-list order that is an instance of the type, including
      // derived types and implementations of an interface, or null.
      object o = null, found = null;
      ArrayList list = MainList;
      System.Collections.IEnumerator me = list.GetEnumerator();
      while (me.MoveNext()) {
        o = me.Current;
        if (type.IsInstanceOfType (o)) {
          found = o;
          break;
        }
      }
      return found;
    }

    /// <include file='include/wf_global.xml' path='chartfx/method[@name="ExtensionCollection.IndexOf"]/*' />
    public int IndexOf(object extension) {
      return MainList.IndexOf (extension);
    }

    /// <include file='include/wf_global.xml' path='chartfx/method[@name="ExtensionCollection.Clear"]/*' />
    public void Clear() {
      ClearLists (true);
    }

    #endregion

    #region ICollection Members

    public void CopyTo(Array array, int index) {
      MainList.CopyTo (array, index);
    }

    object ICollection.SyncRoot {
      get {return MainList.SyncRoot;}
    }

    bool ICollection.IsSynchronized {
      get {return MainList.IsSynchronized;}
    }
    #endregion

    #region fields
    /// <summary>
    /// Slot order: object (every item), IPaintX, IMouseX, IKeyboardX, IDataX.
    /// </summary>
    static Type [] extensionTypes;
    ArrayList[] typeLists;
    Chart chart;
    /// <summary>
    /// Maps an integer gallery key to a GalleryEntry; null until RegisterGallery runs and again
    /// after detaching from a chart.
    /// </summary>
    Hashtable galleries;
    EventHandler createObjectHandler;

    static ExtensionCollection () {
      extensionTypes = new Type [] {typeof (object), typeof (IPaintX), typeof (IMouseX), typeof (IKeyboardX), typeof (IDataX)};
    }
    #endregion
  }
}
