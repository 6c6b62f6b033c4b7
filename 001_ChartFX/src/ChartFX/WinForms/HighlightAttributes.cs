using System;
using System.Windows.Forms;
using System.Drawing;
using System.Xml.Serialization;
using System.ComponentModel;

using ChartFX.WinForms.Internal;
using ChartFX.WinForms.Internal.Highlight;

namespace ChartFX.WinForms
{
	#region class HighlightAttributes

	/// <summary>
	/// Specifies how the <see cref="Chart"/> reacts when the user moves the mouse pointer over chart elements.
	/// </summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public sealed class HighlightAttributes : IHighlightManager, IDisposable, IPersistable, IRequiresAmbient
	{
		# region fields

		[Flags]
		private enum HighlightFlags
		{
			/// <summary>
			/// Flag to indicate that the dimmed property is set (ON by default)
			/// </summary>
			Dimmed2					= 0x000002,
			/// <summary>
			/// Flag to indicate that the url property is set (OFF by default)
			/// </summary>
			Url2					= 0x000004,
			Locked					= 0x000100,
			Ignored					= 0x000200,
			Hovered					= 0x000400,
			Enabled2				= 0x000800,
			Transitioning			= 0x001000,
			IgnorePointAttributes2	= 0x002000,
			/// <summary>
			/// The flags that are saved
			/// </summary>
			Persistent				= 0x002902,
			/// <summary>
			/// default mask
			/// </summary>
			Default					= 0x000902
		}

		/// <summary>
		/// The bits of the flags that are copied into the highlight mode.
		/// </summary>
		private const int								ModeMask = 0x7;

		private HighlightModes							_mode;
		private HighlightSpeed							_speed = HighlightSpeed.Normal;
		private HighlightFlags							_flags = HighlightFlags.Default;
		private IHighlightSource						_source;

		private Chart									_chart;
		private int										_lock;
		private int										_hoverCount;

		private IHighlightResolver						_resolver;

		/// <summary>
		/// The currently active gallery.
		/// </summary>
		private Gallery									_gallery;

		/// <summary>
		/// The previously applied highlight mode.
		/// </summary>
		private HighlightModes							_modeOld;

		/// <summary>
		/// The highlight attributes set by the user.
		/// </summary>
		private PointAttributes							_att;

		/// <summary>
		/// The highlight attributes of the current gallery.
		/// </summary>
		private PointAttributes							_att2;

		#endregion fields

		#region HighlightAttributes

		/// <summary>
		/// Initializes a new instance of the <see cref="HighlightAttributes"/> class.
		/// </summary>
		public HighlightAttributes() : this(null)
		{
		}

		#endregion HighlightAttributes

		#region HighlightAttributes

		/// <summary>
		/// Initializes a new instance of the class.
		/// </summary>
		/// <param name="chart">The chart that owns these attributes.</param>
		internal HighlightAttributes(Chart chart)
		{
			_chart = chart;
		}

		#endregion HighlightAttributes

		#region ResetHighlightCache

		private void ResetHighlightCache() {
			_att2 = null;
			// -1 matches no gallery, so the next ApplyHighlight refetches the gallery highlight
			// attributes.
			_gallery = (Gallery)(-1);
		}

		#endregion ResetHighlightCache

		#region IDisposable interface

		void IDisposable.Dispose() {
			// Only the user attributes are owned here. The gallery ones are just dropped from the
			// cache.
			if(_att != null) ((IDisposable)_att).Dispose();
			ResetHighlightCache();
		}

		#endregion IDisposable interface

		#region PointAttributes

		/// <summary>
		/// Gets a <see cref="PointAttributes"/> object that specifies how the point gets highlighted.
		/// </summary>
		[Browsable(false),DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public PointAttributes PointAttributes {
			get {
				// Created on first access so that an unused instance saves nothing.
				return _att ?? (_att = new PointAttributes());
			}
		}

		#endregion PointAttributes

		#region HighlightItem interface

		/// <summary>
		/// Highlights the specified item.
		/// </summary>
		/// <param name="item">The item to highlight.</param>
		public void HighlightItem(object item) {
			// This clears the current highlight and releases every lock before showing the new
			// item.
			ClearHighlight(null);
			var hitTestElement=item as IHitTestElement;
			if(hitTestElement==null) return;
			var ha=item as PointAttributes;
			// A PointAttributes item is turned into a hit element for its own series and point.
			if(ha!=null) hitTestElement=new PointHitElement(_chart,ha.Series,ha.Point,true,false);
			((IHighlightManager)this).ShowHighlightedObject(hitTestElement,System.Windows.Forms.MouseButtons.Left);
			((IHighlightManager)this).Lock(1);
		}

		/// <summary>
		/// Removes the current highlight.
		/// </summary>
		/// <param name="sender">The source of the request.</param>
		public void ClearHighlight(object sender) {
			ClearHighlight(sender,true);
		}

		#endregion HighlightItem interface

		#region IPersistable interface

		void IPersistable.Serialize(bool saving,IPersistBase pb) {
			// Transient bits are masked out before saving, and the loaded value replaces every
			// flag, so the runtime state bits come back cleared.
			_flags=(HighlightFlags)pb.Serialize("Flags",_flags&HighlightFlags.Persistent,HighlightFlags.Default);
			_speed=(HighlightSpeed)pb.Serialize("Speed",_speed,HighlightSpeed.Normal);
			_att = (PointAttributes)pb.Serialize("PointAttributes", _att, null, ObjFlags.None);
		}

		#endregion IPersistable interface

		# region IRequiresAmbient interface

		void IRequiresAmbient.SetAmbient(IAmbient ambient) {
			_chart=ambient as Chart;
		}

		#endregion IRequiresAmbient interface

		#region IHighlightResolver interface

		void IHighlightManager.HighlightItem(object item,HighlightEventArgs ea) {
			HandleIsHighlight(item,ea,true);
		}

		#region IHighlightResolver - Mouse

		/// <summary>
		/// Updates the highlight when the mouse moves.
		/// </summary>
		/// <param name="x">The x.</param>
		/// <param name="y">The y.</param>
		/// <param name="source">The source.</param>
		void IHighlightManager.OnMouseMove(int x,int y,IHighlightSource source) {
			// The Locked bit set means mouse highlighting is live. It is cleared while any Lock
			// count is held or while Enabled is false, and every mouse handler bails out when it
			// is clear.
			if((_flags&HighlightFlags.Locked)==0) return;
			bool resetMouse=false;
			if((_flags&HighlightFlags.Hovered)!=0) {
				_flags&=~HighlightFlags.Hovered;
				resetMouse=true;
			}
			_hoverCount=0;
			if(IsHighlighting) {
				HighlightEventArgs ea=new HighlightEventArgs();
				if(source.IsHighlight(_chart,new Point(x,y),ea)) {
					// If the same resolver is still under the pointer, nothing changes.
					if(!_resolver.Equals(ea.Resolver)) {
						// A non-immediate new target drops the current highlight and waits for a
						// hover. An immediate one switches at once.
						if((ea.Mode&HighlightModes.Immediate)==0) {
							ClearHighlight(source,false);
							resetMouse=true;
						} else
							HandleIsHighlight(source,ea,false);
					}
				} else {
					ClearHighlight(source,false);
					resetMouse=true;
				}
			}
			if(resetMouse) source.ResetMouse();
		}

		/// <summary>
		/// Highlights the item under the mouse once it has hovered long enough.
		/// </summary>
		/// <param name="sender">The sender.</param>
		/// <param name="source">The source.</param>
		void IHighlightManager.OnMouseHover(
			object sender,
			IHighlightSource source
			) {
			if((_flags&HighlightFlags.Locked)==0) return;
			// No hover highlighting while the chart has mouse capture.
			if(_chart.Capture) return;
			_hoverCount++;
			// Each hover below the speed threshold re-arms hover detection, so the item is only
			// highlighted after (int)_speed consecutive hovers without a mouse move.
			if(_hoverCount < (int)_speed) {
				source.ResetMouse();
				return;
			}
			// An ignored source swallows one full hover. Hovered is set so that the next move
			// re-arms hover detection.
			if((_flags&HighlightFlags.Ignored)!=0) {
				_flags&=~HighlightFlags.Ignored;
				_flags|=HighlightFlags.Hovered;
				return;
			}
			// The position is read when the hover fires, not when it started.
			Point pt=((Control)sender).PointToClient(System.Windows.Forms.Control.MousePosition);
			HighlightEventArgs ea=new HighlightEventArgs();
			if(source.IsHighlight(_chart,pt,ea))
				HandleIsHighlight(source,ea,false);
			else {
				ClearHighlight(source,false);
				source.ResetMouse();
			}
		}

		/// <summary>
		/// Removes the highlight when the mouse leaves.
		/// </summary>
		/// <param name="source">The source.</param>
		void IHighlightManager.OnMouseLeave(IHighlightSource source) {
			if((_flags&HighlightFlags.Locked)==0) return;
			_hoverCount=0;
			ClearHighlight(source,false);
		}

		/// <summary>
		/// Tracks the source the mouse enters while highlight events are ignored.
		/// </summary>
		/// <param name="source">The source.</param>
		void IHighlightManager.OnMouseEnter(IHighlightSource source) {
			// Ignoring sticks to the first source entered. Entering a different source ends the
			// ignore.
			if((_flags&HighlightFlags.Ignored)!=0) {
				if(_source == null)
					_source=source;
				else if(_source != source) {
					_flags&=~HighlightFlags.Ignored;
					_source=null;
				}
			}
		}

		#endregion IHighlightResolver - Mouse

		IHighlightResolver IHighlightManager.Resolver {
			get {
				return _resolver;
			}
		}

		HighlightState IHighlightManager.GetState(HighlightType type,object obj) {
			// With no active resolver, every item reports Normal.
			return _resolver == null ? HighlightState.Normal : _resolver.GetState(type,obj);
		}

		/// <summary>
		/// Indicates whether a certain item can be highlighted, and if no, why not
		/// </summary>
		Highlightable IHighlightManager.CanHighlight(HighlightType type,object obj) {
			// With no active resolver, nothing can be highlighted.
			return _resolver == null ? Highlightable.No : _resolver.CanHighlight(type,obj);
		}

		HighlightModes IHighlightManager.Mode {
			get {
				return _mode;
			}
		}

		void IHighlightManager.ApplyHighlight(AttributesBase attrib) {
			// The gallery highlight attributes are cached per gallery and mode. A change in either
			// reloads them.
			if(_gallery!=attrib.gallery || _modeOld!=_mode) {
				_modeOld=_mode;
				_gallery=attrib.gallery;
				ResetHighlightCache();
				_att2=(PointAttributes)attrib.galleryType.GetAttr(attrib.galleryIndex,GalleryAttribute.Highlight,this,null);
			}
			// Gallery attributes are applied first and user attributes last, so the user's
			// settings win where both set a value.
			if(_att2!=null) _att2.Apply(attrib);
			if(_att!=null) _att.Apply(attrib); // normal point attributes
		}

		/// <summary>
		/// Used to ignore any highlight from an event source.
		/// </summary>
		/// <param name="source">The highlight source</param>
		void IHighlightManager.Ignore(IHighlightSource source) {
			_flags|=HighlightFlags.Ignored;
			_source=source;
			// Re-arming the mouse gives the source a fresh hover sequence to be ignored.
			if(source != null) source.ResetMouse();
		}

		IUIObject IHighlightManager.GetUIObject(HighlightEventArgs e) {
			return null;
		}

		/// <summary>
		/// The first positive lock clears Locked. When the count returns to zero on a release,
		/// Locked is restored from Enabled. For example, Lock(1) returns 1 and freezes
		/// highlighting, and Lock(-1) returns 0 and re-enables it only if Enabled is set.
		/// </summary>
		int IHighlightManager.Lock(int lockCount) {
			if(_lock==0 && lockCount>0) _flags&=~HighlightFlags.Locked;
			_lock+=lockCount;
			if(_lock==0 && lockCount<0) {
				if((_flags&HighlightFlags.Enabled2)!=0) _flags|=HighlightFlags.Locked;
				else _flags&=~HighlightFlags.Locked;
			}
			return _lock;
		}

		void IHighlightManager.GenerateEvent(
			HighlightEvent evt,
			IUIObject obj
			) { 
			switch(evt) {
				case HighlightEvent.Url:
					// Only Url events are handled. Other events are dropped.
					_chart.OnProcessUrl(obj);
					break;
			}
		}

		event HighlightEventHandler IHighlightManager.Highlighted {
			add { Highlighted+=value; }
			remove { Highlighted-=value; }
		}

		void IHighlightManager.ShowHighlightedObject(IHitTestElement hitTestElement,MouseButtons mb) {
			var hl=hitTestElement as IHighlightObject;
			if(hl==null) return;
			var ea=new HighlightEventArgs();
			ea.Resolver=_resolver;
			ea.MouseButton=mb;
			if(hl.IsHighlight(_chart,hitTestElement.ContextData,ea) && ea.Resolver!=null)
				HandleIsHighlight(null,ea,true);
		}

		void IHighlightManager.ClearHighlight(object sender) {
			ClearHighlight(sender,false);
		}

		#endregion IHighlightResolver interface

		#region Highlighted

		/// <summary>
		/// Raised when a datapoint is highlighted / unhighlighted.
		/// </summary>
		internal event HighlightEventHandler Highlighted;

		/// <summary>
		/// Raises the highlighting and highlighted events.
		/// </summary>
		/// <param name="source">The source of the event</param>
		/// <param name="ea">The highlight event data.</param>
		/// <param name="resolver">The resolver in use.</param>
		/// <returns>The resolver after the highlighting handlers ran.</returns>
		private IHighlightResolver OnHighlight(
			object source,
			HighlightEventArgs ea,
			IHighlightResolver resolver
			) {

			if(Highlighting!=null) {
				HighlightingEventArgs hea;
				if(resolver!=null) {
					hea=resolver.GetHighlightingEventArgs();
					hea.Resolver=resolver;
				} else {
					// With no resolver, synthetic left-click args at (0,0) stand in for a real
					// mouse event.
					MouseEventArgs mea=new MouseEventArgs(MouseButtons.Left,1,0,0,0);
					hea=new HighlightingEventArgs(mea,null);
				}
				Highlighting(source,hea);
				// Highlighting handlers may substitute the resolver, and the substitute is what
				// the caller keeps.
				if(hea.Resolver != resolver)
					resolver=hea.Resolver;
			}
			// Highlighted fires after Highlighting, with the original event data.
			if(this.Highlighted != null) Highlighted(source,ea);

			return resolver;
		}

		#endregion Highlighted

		#region Highlighting

		/// <summary>
		/// Raised when highlighting a new region
		/// </summary>
		internal event HighlightingEventHandler Highlighting;

		#endregion Highlighting

		#region HandleIsHighlight

		private void HandleIsHighlight(
			object sender,
			HighlightEventArgs ea,
			bool immediate
			) {
			if(Highlighted!=null && IsHighlighting) {
				// An immediate request for the resolver that is already active is a no-op.
				if(immediate && _resolver.Equals(ea.Resolver)) return;

				// The low three flag bits (ModeMask 0x7) become mode bits, so Dimmed2 (0x2) and
				// Url2 (0x4) travel into the mode. For example, Default 0x902 & 0x7 gives 0x2.
				_mode = (HighlightModes)((int)_flags&ModeMask);
				// The previous resolver first receives a Transition event, then the new resolver
				// is announced below.
				var eb=new HighlightEventArgs(HighlightModes.Transition);
				eb.Resolver=_resolver;
				_resolver=ea.Resolver;
				_resolver=OnHighlight(sender,eb,_resolver);
			}

			bool wasTransitioning=(_flags&HighlightFlags.Transitioning)!=0;
			bool canHighlight=ea.Resolver.CanHighlight(HighlightType.Series,new SeriesPointInfo())!=Highlightable.No;
			// The highlight cache is dropped whenever the transitioning state flips, so
			// ApplyHighlight refetches.
			if(canHighlight!=wasTransitioning) ResetHighlightCache();
			if(canHighlight)
				_flags |= HighlightFlags.Transitioning;
			else
				_flags &= ~HighlightFlags.Transitioning;

			// The final mode is the requested mode plus On plus the flag mode bits, and it is
			// written back into ea for the listeners.
			_mode = ea.Mode|HighlightModes.On;
			_resolver = ea.Resolver;
			_mode = (HighlightModes)((int)_mode|((int)_flags&ModeMask));
			ea.Mode = _mode;
			_resolver=OnHighlight(sender,ea,_resolver);
		}

		#endregion HandleIsHighlight

		#region HandleKey

		internal void HandleKey(bool up,KeyEventArgs ke,IHighlightSource source) {
			if(_resolver !=  null && _resolver.OnKey(up,ke)) {
				var ea=new HighlightEventArgs(HighlightModes.Immediate);
				ea.Resolver=_resolver;
				HandleIsHighlight(source,ea,false);
			}
		}

		#endregion HandleKey

		#region RefreshHighlight

		/// <summary>
		/// Raises the highlighted event again with the current mode.
		/// </summary>
		internal void RefreshHighlight() {
			// Only the mode bits are replaced, so the other mode bits such as On survive the
			// refresh.
			_mode &= ~(HighlightModes)ModeMask;
			_mode = (HighlightModes)((int)_mode|((int)_flags&ModeMask));
			OnHighlight(null,new HighlightEventArgs(_mode|HighlightModes.GlobalChange),_resolver);
		}

		#endregion RefreshHighlight

		#region Url

		internal bool Url {
			get {
				return (_flags&HighlightFlags.Url2) != 0;
			}
			set {
				if(value)
					_flags |= HighlightFlags.Url2;
				else
					_flags &= ~HighlightFlags.Url2;
				// Changing Url re-raises the current highlight so listeners see the new mode bit.
				RefreshHighlight();
			}
		}

		private void ClearHighlight(object sender,bool unlock) {
			// Releasing with -_lock drops the count straight to zero whatever its depth.
			if(unlock && _lock!=0) ((IHighlightManager)this).Lock(-_lock);
			// Listeners are told only if a highlight is active and not frozen by a lock. Otherwise
			// the resolver is kept.
			if(IsHighlighting && (_flags&HighlightFlags.Locked)!=0) {
				_mode = (HighlightModes)((int)_flags&ModeMask);
				if(Highlighted!=null) OnHighlight(sender,new HighlightEventArgs(HighlightModes.None),null);
				_resolver = null;
			}
		}

		#endregion Url

		#region ToString

		/// <summary>
		/// Overridden. See <see cref="Object.ToString"/> in the .NET documentation for more information.
		/// </summary>
		/// <returns></returns>
		public override string ToString() {
			return "Highlight Attributes";
		}

		#endregion ToString

		#region Enabled

		[EldevexDescription("HighlightAttributes.Enabled")]
		[NotifyParentProperty(true),DefaultValue(true)]
		public bool Enabled {
			get {
				return (_flags&HighlightFlags.Enabled2)!=0;
			}
			set {
				if(value) {
					_flags |= HighlightFlags.Enabled2;
					// Locked is only touched when no lock is held. Otherwise Lock restores it from
					// Enabled2 when the count drops back to zero.
					if(_lock==0) _flags |= HighlightFlags.Locked;
				} else {
					_flags &= ~HighlightFlags.Enabled2;
					if(_lock==0) _flags &= ~HighlightFlags.Locked;
				}
			}
		}

		#endregion Enabled

		#region Dimmed

		[EldevexDescription("HighlightAttributes.Dimmed")]
		[NotifyParentProperty(true),DefaultValue(true)]
		public bool Dimmed {
			get {
				return (_flags&HighlightFlags.Dimmed2)!=0;
			}
			set {
				if(value)
					_flags |= HighlightFlags.Dimmed2;
				else
					_flags &= ~HighlightFlags.Dimmed2;
			}
		}

		#endregion Dimmed

		#region IgnorePointAttributes

		[NotifyParentProperty(true),DefaultValue(false)]
		[EldevexDescription("HighlightAttributes.IgnorePointAttributes")]
		public bool IgnorePointAttributes {
			get {
				return ((_flags & HighlightFlags.IgnorePointAttributes2)!=0);
			}
			set {
				if(value)
					_flags |= HighlightFlags.IgnorePointAttributes2;
				else
					_flags &= ~HighlightFlags.IgnorePointAttributes2;
			}
		}

		#endregion IgnorePointAttributes

		#region Speed

		[NotifyParentProperty(true),DefaultValue(HighlightSpeed.Normal)]
		[EldevexDescription("HighlightAttributes.Speed")]
		public HighlightSpeed Speed {
			get {
				return _speed;
			}
			set {
				_speed=value;
			}
		}

		#endregion Speed

		#region IsHighlighting

		/// <summary>
		/// Indicates whether a highlight is currently active
		/// </summary>
		internal bool IsHighlighting {
			get {
				return (_mode&HighlightModes.On)!=0;
			}
		}

		#endregion IsHighlighting
	}

	#endregion class HighlightAttributes
}
