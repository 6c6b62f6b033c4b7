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

    internal sealed class GalleryEntry {
      internal IGalleryType GalleryType;
      internal int Index;
      public GalleryEntry(IGalleryType A_0, int A_1) {
        GalleryType = A_0;
        Index = A_1;
      }
    }
    #endregion

    #region constructors
    /// <include file='include/wf_global.xml' path='chartfx/constructor[@name="ExtensionCollection.ExtensionCollection"]/*' />
    public ExtensionCollection() {
      // Only slot 0 is created here. It holds every item, since every object matches
      // typeof(object). The other slots stay null until an item of their kind is added.
      typeLists = new System.Collections.ArrayList[extensionTypes.Length];
      typeLists[0] = new ArrayList();
    }
    internal ExtensionCollection(Chart A_0) : this() {
      chart = A_0;
    }
    #endregion

    #region serialize

    /// <summary>
    /// A_0 true writes Count and then Item0, Item1 and so on. On load, Count is read first and each
    /// item is merged through ReplaceInTypeLists.
    /// </summary>
    void IPersistable.Serialize(bool A_0, IPersistBase A_1) {
      int count = 0;
      CultureInfo culture = A_1.Culture;
      if (A_0) {
        count = MainList.Count;
        A_1.Serialize("Count", ref count, 0);
        int num = 0;
        foreach (object obj in MainList) {
          A_1.Serialize("Item" + num.ToString(culture), obj, (string) null, ObjFlags.HidePublic);
          num++;
        }
      }
      else {
        A_1.Serialize("Count", ref count, 0);
        for (int num = 0; num < count; num++) {
          object obj = A_1.Serialize("Item" + num.ToString(culture), (object) null, (string) null, ObjFlags.HidePublic);
          ReplaceInTypeLists(obj);
        }
      }
    }
    #endregion

    #region private

    private void RemoveFromTypeLists(object A_0) {
      for (int n1 = 0; n1 < extensionTypes.Length; n1++) {
        if (extensionTypes [n1].IsInstanceOfType (A_0) && typeLists [n1] != null)
          typeLists [n1].Remove (A_0);
      }
    }
    private void ReplaceInTypeLists(object A_0) {
      bool found = false;
      for (int n1 = 0, n2; n1 < extensionTypes.Length; n1++) {
        if (!extensionTypes [n1].IsInstanceOfType (A_0))
          continue;
        ArrayList arrayList = typeLists [n1];
        if (arrayList == null)
          continue;
        n2 = 0;
        while (n2 < arrayList.Count) {
          // A loaded object replaces any listed item whose type it is an instance of, including a
          // base type, and it replaces every such item.
          if (arrayList [n2] != null && arrayList [n2].GetType().IsInstanceOfType (A_0)) {
            arrayList [n2] = A_0;
            found = true;
          }
          n2++;
        }
      }
      // Nothing matched, so the object is added without a container and is not attached to the
      // chart here.
      if (!found)
        AddObjectToContainer ((IContainerX) null, A_0);
    }
    private void UnregisterGallery(object A_0) {
      IGalleryType igt = A_0 as IGalleryType;
      int n = 0, index;
      if (igt != null) {
        n = FindGalleryIndex (igt, out index);
        if (galleries != null)
          galleries.Remove (n);
      }
      if (chart != null)
        ChartCommandRenderer.a (chart, n);
    }
    #endregion

    #region IEnumerable Members

    System.Collections.IEnumerator IEnumerable.GetEnumerator() {
      return this.MainList.GetEnumerator();
    }

    #endregion

    #region internal

    internal int AddAndGetIndex(object A_0) {
      return AddObjectToContainer ((IContainerX) chart, A_0);
    }
    internal void ClearLists(bool A_0) {
      // AttachToChart(null) clears the chart field. The saved value is restored below, so a
      // cleared collection stays bound to its chart.
      Chart savedChart = chart;
      if (A_0) {
        // Only one gallery type can be the active one, so the loop stops after the first reset.
        foreach (object obj in this.MainList)
          if (ResetGalleryAttributes (obj, chart))
            break;

        AttachToChart ((Chart) null);
      }

      for (int n1 = 1; n1 < typeLists.Length; n1++)
        if (typeLists[n1] != null) {
          typeLists[n1].Clear();
          typeLists[n1] = null;
        }

      // Slot 0 is cleared but kept, because MainList is read everywhere without a null check. The
      // other slots are set to null, so InvokeExtensionMethod returns false for them until an item
      // of that kind is added again.
      typeLists[0].Clear();
      if (A_0) {
        chart = savedChart;
        RefreshSeriesFlag();
      }
    }

    private System.Collections.ArrayList MainList {
      get {return typeLists[0];}
    }
    /// <summary>
    /// With no entry for the key, A_1 is set to 0 and null is returned.
    /// </summary>
    internal IGalleryType FindGalleryType(int A_0, out int A_1) {
      if (galleries != null) {
        GalleryEntry obj = (GalleryEntry) galleries [A_0];
        if (obj != null) {
          A_1 = obj.Index;
          return obj.GalleryType;
        }
      }
      A_1 = 0;
      return null;
    }

    /// <summary>
    /// The built-in gallery a gallery object draws; 0 for an object of an extension, which
    /// FindGalleryIndex looks up instead.
    /// </summary>
    internal Gallery d(IGalleryType A_0) {
      if (A_0 is Galleries.Line) return Gallery.Lines;
      if (A_0 is Galleries.Bar) return Gallery.Bar;
      if (A_0 is Galleries.Area) return Gallery.Area;
      if (A_0 is Galleries.Scatter) return Gallery.Scatter;
      if (A_0 is Galleries.Pie) return Gallery.Pie;
      if (A_0 is Galleries.Curve) return Gallery.Curve;
      if (A_0 is Galleries.Pareto) return Gallery.Pareto;
      if (A_0 is Galleries.HighLow) return Gallery.HighLowClose;
      if (A_0 is Galleries.Surface) return Gallery.Surface;
      if (A_0 is Galleries.Radar) return Gallery.Radar;
      if (A_0 is Galleries.Pyramid) return Gallery.Pyramid;
      if (A_0 is Galleries.Bubble) return Gallery.Bubble;
      return (Gallery)0;
    }

    internal int FindGalleryIndex(IGalleryType A_0, out int A_1) {
      if (galleries != null)
        foreach (DictionaryEntry entry in galleries)
          if (((GalleryEntry) entry.Value).GalleryType == A_0) {
            A_1 = ((GalleryEntry) entry.Value).Index;
            return (int) entry.Key;
          }

      A_1 = 0;
      return 29482;
    }

    /// <summary>
    /// The return value is the first gallery key of a replaced gallery type and 0 in every other
    /// case.
    /// </summary>
    internal int AddObjectToContainer(IContainerX A_0, object A_1) {
      if (chart != null)
        AmbientUtils.SetAmbient (A_1, chart);

      IGalleryType gt = A_1 as IGalleryType;
      IExtensionX ext = A_1 as IExtensionX;

      if (gt != null) {
        ArrayList list = MainList;
        for (int n1 = 0; n1 < list.Count; n1++) {
          object existing = list [n1];
          // Only an exact type match counts as a replacement. A subclass of an existing gallery
          // type is added as a new item.
          if (existing.GetType() != A_1.GetType())
            continue;

          if (A_1 != existing)
            list [n1] = A_1;

          if (galleries == null)
            return 0;

          int index;
          int first = FindGalleryIndex (existing as IGalleryType, out index);
          // A gallery type owns NumTypes consecutive gallery keys starting at first. Each of those
          // entries is repointed to the new instance, so for first 40 and NumTypes 3, keys 40, 41
          // and 42 are rewritten.
          int attr = (int) (gt.GetAttr (0, GalleryAttribute.NumTypes, 0, null));
          for (int n5 = 0; n5 < attr; n5++) {
            GalleryEntry entry = (GalleryEntry) galleries [first + n5];
            entry.GalleryType = gt;
          }
          return first;
        }

        // An object that is both a gallery type and an extension goes into the main list in the
        // extension branch below. Adding it here as well would list it twice.
        if (ext == null)
          list.Add (gt);

        if (chart != null)
          ChartCommandRenderer.a (chart, gt);
      }

      if (ext != null) {
        ChartCommandRenderer.a();

        for (int n1 = 0; n1 < extensionTypes.Length; n1++) {
          if (!extensionTypes [n1].IsInstanceOfType (ext))
            continue;
          ArrayList arrayList = typeLists [n1];
          if (arrayList == null) {
            arrayList = new ArrayList();
            typeLists [n1] = arrayList;
          }
          arrayList.Add (ext);
        }

        if (A_0 != null) {
          ext.Attach (A_0);
          UpdateSeriesFlag (ext);

          if (chart.ShouldSerializeCommands()) {
            ICommandCollection commandCollection = chart.Commands;
            // The previous IgnoreDirty value is restored rather than forced to false, so an outer
            // caller's setting survives.
            bool ignoreDirty = commandCollection.IgnoreDirty;
            commandCollection.IgnoreDirty = true;
            ext.InitializeCommands (chart.Commands);
            commandCollection.IgnoreDirty = ignoreDirty;
          }
        }
      }

      IAmbient ambient = chart;
      // In design mode the chart's properties are refreshed, so the designer sees the changed
      // extension list.
      if (ambient != null && ambient.DesignMode)
        TypeDescriptor.Refresh (chart);
      return 0;
    }

    internal void RegisterGallery(int A_0, IGalleryType A_1, int A_2) {
      if (galleries == null)
        galleries = new Hashtable();
      galleries [A_0] = new GalleryEntry (A_1, A_2);
    }

    static private bool SkipsSeriesSerialization (IExtensionX A_0) {
      return ((A_0.ExtensionInfo.Flags & ExtensionInfo.Flag.NoDesignTimeSerializeSeries) != 0);
    }
    private void UpdateSeriesFlag(IExtensionX A_0)      {
      if (SkipsSeriesSerialization (A_0))
        chart.InternalFlag |= ChartFlags.q;
    }
    private void RefreshSeriesFlag() {
      if (chart != null) {
        // The flag is cleared first and set again only if any remaining extension still asks to
        // skip series serialization.
        chart.InternalFlag &= ~ChartFlags.q;

        System.Collections.IEnumerator me = MainList.GetEnumerator();
        while (me.MoveNext()) {
          object o = me.Current;
          IExtensionX ext = o as IExtensionX;
          if (ext != null && SkipsSeriesSerialization (ext)) {
            chart.InternalFlag |= ChartFlags.q;
            break;
          }
        }
      }
    }

    /// <summary>
    /// The method is looked up by the enum name on the interface type for the kind and must return
    /// bool. The first extension that returns true stops the loop, so list order decides which
    /// extension handles the call.
    /// </summary>
    internal bool InvokeExtensionMethod(ExtensionKind A_0, Enum A_1, params object[] A_2) {
      string method = A_1.ToString();
      int num = (int)A_0;
      if (num >= this.typeLists.Length || this.typeLists[num] == null) {
        return false;
      }
      bool flag = false;
      System.Collections.IEnumerator enumerator = this.typeLists[num].GetEnumerator();
      while (enumerator.MoveNext()) {
        object obj = enumerator.Current;
        MethodInfo methodInfo = extensionTypes[num].GetMethod(method);
        if (methodInfo != null) {
          flag = (bool)methodInfo.Invoke(obj, BindingFlags.Default, null, A_2, CultureInfo.InvariantCulture);
          if (flag) {
            break;
          }
        }
      }
      return flag;
    }

    internal void InitializeAllCommands(CommandCollection A_0) {
      ICommandCollection ac = (ICommandCollection)A_0;
      bool ignoreDirty = ac.IgnoreDirty;
      ac.IgnoreDirty = true;

      System.Collections.IEnumerator enumerator = this.MainList.GetEnumerator();
      while (enumerator.MoveNext()) {
        object obj = enumerator.Current;
        IExtensionX ext = obj as IExtensionX;
        if (ext != null) {
          ext.InitializeCommands(A_0);
        }
      }

      ac.IgnoreDirty = ignoreDirty;
    }

    internal void AttachToChart(Chart A_0) {
      IExtensionX ext;
      if (A_0 != null) {
        chart = A_0;
        if (chart.ShouldSerializeCommands())
          ((ICommandCollection) chart.Commands).ResetReserved();

        foreach (object o1 in MainList) {
          if ((ext = o1 as IExtensionX) != null) {
            AmbientUtils.SetAmbient (o1, A_0);
            ext.Attach (A_0);
            UpdateSeriesFlag (ext);
          }
        }

        if (chart.ShouldSerializeCommands())
          InitializeAllCommands (chart.Commands);

        foreach (object o1 in MainList) {
          IGalleryType igt = o1 as IGalleryType;
          if (igt != null)
            ChartCommandRenderer.a (A_0, igt);
        }
      }
      else {
        if (chart != null && chart.ShouldSerializeCommands())
          ((ICommandCollection) chart.Commands).ResetReserved();

        if (chart != null && this.galleries != null) {
          foreach (DictionaryEntry entry in galleries)
            ChartCommandRenderer.a (chart, (int) entry.Key);
          galleries = null;
        }

        // Extensions are detached in reverse of the order they were attached.
        for (int n1 = this.MainList.Count-1; 0<=n1; n1--)
          if ((ext = (this.MainList [n1] as IExtensionX)) != null)
            ext.Attach (null);

        // Recomputed from the items that remain after detaching.
        RefreshSeriesFlag();
        chart = null;
      }
    }

    /// <summary>
    /// When the gallery type being removed is the one active on the chart, all series are switched
    /// to Lines. The return value tells the caller a reset happened.
    /// </summary>
    private static bool ResetGalleryAttributes(object A_0, Chart A_1) {
      IGalleryTypeEx igt = A_0 as IGalleryTypeEx;
      if (igt != null && A_1 != null) {
        GlobalAttributes all = A_1.AllSeries;
        if (all.GalleryTypeEx == igt) {
          Gallery l = Gallery.Lines;
          all.ActivateGallery (l, (int) l, all.GetGalleryTypeAt (l), null, false);
          return true;
        }
      }
      return false;
    }

    internal void OnCreateObject(object A_0, EventArgs A_1) {
      CreateSerializedObjectEventArgs args = (CreateSerializedObjectEventArgs) A_1;
      // An existing component whose type name matches is handed back, so loading fills that
      // instance instead of creating a second one.
      foreach (object obj in MainList)
        if (obj is IComponent)
          if (obj.GetType().ToString() == args.Type.ToString()) {
            args.Object = obj;
            return;
          }
      if (createObjectHandler != null)
        createObjectHandler (A_0, A_1);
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
      AddObjectToContainer ((IContainerX) chart, obj);
    }

    /// <include file='include/wf_global.xml' path='chartfx/method[@name="ExtensionCollection.Remove"]/*' />
    public void Remove(object obj) {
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
        // An index at or past Count gives null. A negative index still throws from ArrayList.
        return n < a.Count ? a[n] : null;
      }
    }

    /// <include file='include/wf_global.xml' path='chartfx/method[@name="ExtensionCollection.Find"]/*' />
    public object Find(Type type) {
      object o = null, found = null;
      ArrayList list = MainList;
      System.Collections.IEnumerator me = list.GetEnumerator();
      while (me.MoveNext()) {
        o = me.Current;
        // Returns the first item in list order that is an instance of the type, including derived
        // types, or null.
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
    static Type [] extensionTypes;
    ArrayList[] typeLists;
    Chart chart;
    Hashtable galleries;
    EventHandler createObjectHandler;

    /// <summary>
    /// The order of this array fixes the slot of each kind in typeLists. An ExtensionKind value
    /// cast to int is used directly as that slot index.
    /// </summary>
    static ExtensionCollection () {
      extensionTypes = new Type [] {typeof (object), typeof (IPaintX), typeof (IMouseX), typeof (IKeyboardX), typeof (IDataX)};
    }
    #endregion
  }
}
