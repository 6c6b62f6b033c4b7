/*
 * Keeps the commands of a toolbar or menu system in one array. The first _baseCount slots hold
 * commands defined in a resource set, which are built only when first needed from a binary
 * "Commands" stream and are found by ID minus _base. Later slots hold commands added through Add
 * or Merge, which are found by a linear search on ID. Init must run first: it opens the stream,
 * sets the ID range and loads the strip image in which each button image is _imageW pixels wide.
 * Pushing a command updates the pushed state of its radio or group siblings and raises events.
 * Serialize writes only commands marked modified and ends the list with a command at position -1.
 */
namespace ChartFX.WinForms
{using System;
using System.Text;
using System.Resources;
using System.IO;
using System.ComponentModel;
using System.Drawing;
using System.Diagnostics.CodeAnalysis;
using System.Collections;
using System.Windows.Forms;
using System.Drawing.Design;
using System.Runtime.CompilerServices;
using System.Globalization;

	public sealed partial class CommandCollection : MarshalByRefObject, Internal.ICommandCollection, ICollection, IDisposable, Internal.IPersistable
	{
		// - Fields 

		// serialization
		Internal.ResourceState _objs;
		/// <summary>
		/// Number of used slots in _items, null gaps included; _items.Length can be larger after
		/// growth by Add.
		/// </summary>
		int _count;
		int _baseCount;				//	commands loaded from resources
		/// <summary>
		/// Slots are filled lazily by GetCommandAt, so a null entry below _count is normal and does
		/// not mean the command is missing.
		/// </summary>
		Command[] _items;

		int _base;					//	ID of the first resource command
		/// <summary>
		/// Inclusive upper ID bound checked by IsInRange; with base 100 and 50 resource commands it
		/// defaults to 149.
		/// </summary>
		int _last;

		/// <summary>
		/// Start of the reserved ID block that ResetReserved rolls back to and that IsReserved
		/// checks against.
		/// </summary>
		int _nextIndex;
		/// <summary>
		/// Next ID that ReserveCommands hands out: with reserveBase 1000, ReserveCommands(5)
		/// returns 1000 and leaves this at 1005.
		/// </summary>
		int _nextReserve;

		/// <summary>
		/// One horizontal strip holding every button image side by side; image n starts at x =
		/// _imageW * n.
		/// </summary>
		Image _image;

		int _imageW;
		/// <summary>
		/// Taken from the strip height in InitDelayed and passed unchanged by AppendImage.
		/// </summary>
		int _imageH;

		Internal.ICommandPaint _draw;

		CommandFlags _flags;

		[Flags]
		internal enum CommandFlags
		{
			None = 0,

			// serialized
			InRange = 1,
			/// <summary>
			/// InRange, ImageModified and OutOfRange are stored by Serialize and decide which
			/// commands and whether the picture are written.
			/// </summary>
			ImageModified = 2,
			OutOfRange = 4,

			// others
			IgnoreDirty = 16,
			Interactive = 32,
			InteractiveMask = 32,
		}

		/// <summary>
		/// Static, so one UI provider and one client flag are shared by every collection in the
		/// process.
		/// </summary>
		static Internal.ICommandUI _cmdUI;
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static Internal.ICommandUI CmdUI
		{
			get { return _cmdUI;}
			set
			{
				_cmdUI = value;
				// Caching IsClient lets DelayedInit and PushCommandState test it without calling
				// through the provider.
				_isClient = _cmdUI.IsClient;

				Internal.PaintXP.uiProvider = value;
			}
		}

		static bool _isClient;

		readonly CultureInfo _culture;
		internal CultureInfo Culture { get {return _culture;}}

		// - Construction & Destruction 

		public CommandCollection()
		{
			_draw = new Internal.PaintXP();
			// Invariant culture keeps the resource keys built from indexes, such as "3", the same
			// on every machine.
			_culture = CultureInfo.InvariantCulture;

			// Matches the default that Serialize passes for "Flags", so a default object writes no
			// flag value.
			_flags = CommandFlags.Interactive;
		}

		public void Dispose()
		{
			if (_draw != null)
			{
				_draw.Dispose();
				_draw = null;
			}

			if (_image != null)
			{
				_image.Dispose();
				_image = null;
			}

			// Only the reader is tested because Init and Merge always create the stream and the
			// reader together.
			if (_objs._br != null)
			{
				_objs._br.Close();
				_objs._strm.Close();
			}
		}

		// - Delayed serialization

		void Internal.IPersistable.Serialize(bool bStoring, Internal.IPersistBase info)
		{
			if ((info.Flags & Internal.PersFlags.SkipCommands) != 0)
			{
				return;
			}

			// Flags are read before anything else because, when loading, the branches below depend
			// on the loaded value.
			_flags = (CommandFlags)info.Serialize("Flags", _flags, CommandFlags.Interactive);

			if ((_flags & (CommandFlags.InRange|CommandFlags.OutOfRange)) != 0)
			{
				if (bStoring)
				{
					int count = _count;
					int first;

					// When a resource command was modified the scan must start at slot 0;
					// otherwise only added commands from _baseCount onward can be modified.
					if ((_flags & CommandFlags.InRange) != 0)
					{
						first = 0;
					}
					else
					{
						first = _baseCount;
					}

					// The total count is written so the loader can size the array before commands
					// arrive in any order.
					info.Serialize("CommandCount", ref _count, 0);

					for (int i=first; i<count; i++)
					{
						Command cmd = _items[i];

						if (cmd != null && (cmd.State & Internal.CommandStates.Modified) != 0)
						{
							info.Serialize(nameof(Command), cmd, null, Internal.ObjFlags.None);
						}
					}

					// end marker
					Command cmdEnd = new Command(this, -1, 0);
					// Sentinel with position -1 that stops the loading loop below.
					info.Serialize(nameof(Command), cmdEnd, null, Internal.ObjFlags.None);
				}
				else
				{
					int nCmdCount = 0;
					info.Serialize("CommandCount", ref nCmdCount, 0);

					// The array only grows here; SetCapacity keeps the existing _count entries.
					if (nCmdCount > _count)
					{
						SetCapacity(nCmdCount);
					}
					_count = nCmdCount;

					while (true)
					{
						Command cmd = new Command(this);
						info.Serialize(nameof(Command), cmd, nameof(Command), Internal.ObjFlags.None);

						if (cmd.Position == -1)
						{
							break;
						}

						// Each loaded command goes back to the slot it was saved from, so unsaved
						// slots stay null and are rebuilt from resources on demand.
						_items[cmd.Position] = cmd;
					}
				}
			}

			if ((_flags & CommandFlags.ImageModified) != 0)
			{
				info.Serialize("Picture", ref _image);
			}
		}

		Image ReadImageFromStream(string strName)
		{
			// Reads a named object from the resource set, not from the binary command stream.
			return (Image)_objs._rs.GetObject(strName);
		}

		void InitDelayed()
		{
			// An image already set, for example by deserializing "Picture", is kept instead of the
			// resource image.
			if (_image == null)
			{
				_image = ReadImageFromStream("Image");
			}

			_imageH = _image.Size.Height;

			_draw.SetImage(_image, _imageW, _imageH);
		}
		
		/// <summary>
		/// Copies the first _count entries, so capacity must be at least _count.
		/// </summary>
		void SetCapacity(int capacity)
		{
			Command[] newItems = new Command[capacity];

			if (_items != null)
			{
				Array.Copy(_items, 0, newItems, 0, _count);
			}

			_items = newItems;
		}


		// - 

		internal bool IsInRange(int index)
		{
			// Both ends inclusive: with base 100 and last 149, ID 149 is in range and 150 is not.
			return (index >= _base) && (index <= _last);
		}

		/// <summary>
		/// Returns false while IgnoreDirty is set; otherwise records whether an in-range or an
		/// out-of-range command changed so Serialize knows where to start.
		/// </summary>
		internal bool ValidateIndex(int index)		// serialized
		{
			if ((_flags & CommandFlags.IgnoreDirty) != 0)
			{
				return false;
			}

			if (IsInRange(index))
			{
				_flags |= CommandFlags.InRange;
			}
			else
			{
				_flags |= CommandFlags.OutOfRange;
			}

			return true;
		}

		// - Interface Internal.ICommandCollection

		Internal.ICommandPaint Internal.ICommandCollection.Painter
		{
			get {return _draw;}
			set {_draw = value;}
		}

		bool Internal.ICommandCollection.DelayedInit(bool force)
		{
			// Loads the image at most once; unforced calls load it only in a client process.
			if (_image == null)
			{
				if (force || _isClient)
				{
					InitDelayed();

					return true;
				}
			}

			return false;
		}

		void Internal.ICommandCollection.Init(ResourceSet objs, int imageWidth, int baseId, int lastId, int reserveBase, Internal.ILinkHost linkHost)
		{
			// Kept to tell a first Init from a later one that only refreshes texts.
			ResourceSet old = _objs._rs;
			
			_objs._rs = objs;	// source of commands
			{
				object cmds = _objs._rs.GetObject("Commands");
				// The command blob may be stored as a base64 string or as raw bytes.
				string s = cmds as string;
				byte[] image;

				if (s != null)
				{
					image = Convert.FromBase64String(s);
				}
				else
				{
					image = (byte[])cmds;
				}

				_objs._strm = new System.IO.MemoryStream(image, false);
				_objs._br = new BinaryReader(_objs._strm);
			}

			// A later Init with baseId -1 only reloads the texts of built resource commands,
			// looked up by slot index, so slot 3 uses key "3".
			if (old != null && baseId == -1)
			{
				// only restore titles from the new resources
				for (int i=0; i<_baseCount; i++)
				{
					Command cmd = _items[i];

					if (cmd != null)
					{
						cmd.Text = objs.GetString(i.ToString(_culture));
					}
				}

				return;
			}

			// The blob starts with the count of resource commands.
			_baseCount = _objs._br.ReadInt32();

			// A count restored by Serialize is kept, so added commands beyond the resources
			// survive.
			if (_count == 0)
			{
				_count = _baseCount;
			}

			_base = baseId;
			// Without an explicit last ID, the range ends at the last resource command.
			_last = (lastId == -1) ? _base + _baseCount - 1 : lastId;
			_nextIndex = _nextReserve = reserveBase;

			// The array may already exist from deserialization and must not be replaced.
			if (_items == null)
			{
				_items = new Command[_count];
			}

			_imageW = imageWidth;	// width of one button image

			InitDelayed();

			_linkHost = linkHost;		// command menus serialization
		}
		
		int Internal.ICommandCollection.Merge(ResourceSet resourceSet, int offset)
		{
			((Internal.ICommandCollection)this).DelayedInit(true);

			// Command constructors read through _objs, so the current reader is saved, replaced by
			// the merged set's reader and restored afterwards.
			ResourceSet saveRs = _objs._rs;
			System.IO.MemoryStream saveStrm = _objs._strm;
			BinaryReader saveBr = _objs._br;
			
			_objs._rs = resourceSet;
			object cmds = _objs._rs.GetObject("Commands");

			byte[] image;

			if (cmds is string s)
			{
				image = Convert.FromBase64String(s);
			}
			else
			{
				image = (byte[])cmds;
			}

			_objs._strm = new System.IO.MemoryStream(image, false);
			_objs._br = new BinaryReader(_objs._strm);

			Image img = ReadImageFromStream("Image");
			// The returned value is the strip index of the first merged button image, which each
			// merged command gets as an offset.
			int imageOffset = AppendImage(img);
			img.Dispose();

			// IDs for all merged commands are reserved in one block; offset is the number of
			// commands to read.
			int commandsOffset = ((Internal.ICommandCollection)this).ReserveCommands(offset);
			int start = _count;

			SetCapacity(_count + offset);

			for (int i=0; i<offset; i++)
			{
				// Commands are read in order from the merged stream and appended after the
				// existing slots.
				Command cmd = new Command(this, ref _objs, _count, i, commandsOffset, imageOffset);
				_items[_count++] = cmd;
			}

			_objs._strm.Close();
			_objs._br.Close();

			_objs._rs  = saveRs;
			_objs._strm = saveStrm;
			_objs._br  = saveBr;

			// Selectors are set up after the reader is restored, using each command's absolute
			// slot.
			for (int i=0; i<offset; i++)
			{
				Command cmd = _items[start + i];

				if ((cmd.Style & CommandStyles.Selector) != 0)
				{
					cmd.SubCommands.SetSelector(start + i);
				}
			}

			return commandsOffset;
		}

		void Internal.ICommandCollection.Remove(int commandId)
		{
			int index = GetCommandIndex(commandId);
			if (index != -1)
			{
				// The slot is cleared; _count shrinks only when it was the last slot, so removing
				// a middle command leaves a null gap.
				_items[index] = null;
				if (index == _count-1)
				{
					_count--;
				}
			}
		}

		Internal.ILinkHost Internal.ICommandCollection.LinkHost 
		{
			get {return _linkHost;}
		}

		int Internal.ICommandCollection.GetCommandIndexFromID(int id)
		{
			return GetCommandIndex(id);
		}
	
		/// <summary>
		/// Resource IDs map directly: with base 100 and 50 resource commands, ID 120 gives slot 20,
		/// while ID 5000 falls through to the scan of added commands.
		/// </summary>
		int GetCommandIndex(int id)
		{
			// vector index
			if (id >= _base)
			{
				int index = id - _base;

				if (index < _baseCount)
				{
					return index;
				}
			}

			int i = _baseCount;

			// added commands
			while (i < _count)
			{
				Command cmd = _items[i];

				if (cmd != null && cmd.ID == id)
				{
					return i;
				}

				i++;
			}

			// no command with this ID
			return -1;
		}

		Command Internal.ICommandCollection.GetCommandFromIndex(int cmdIndex)
		{
			return GetCommandAt(cmdIndex);
		}

		internal Command GetCommandAt(int cmdIndex)
		{
			// Creates the resource command from the shared stream the first time its slot is read
			// and caches it.
			Command cmd = _items[cmdIndex];
			if (cmd == null)
			{
				cmd = _items[cmdIndex] = new Command(this, ref _objs, cmdIndex, cmdIndex, _base, 0);
			}

			return cmd;
		}

		int Internal.ICommandCollection.ProcessPush(object detachableObject, int index, Internal.ICommand cmd, out int tag)
		{
			return PushCommandState(detachableObject, index, cmd, out tag);
		}

		/// <summary>
		/// Changes pushed states for the clicked command and returns the ID the command event
		/// should report; tag receives extra detail about the choice.
		/// </summary>
		internal int PushCommandState(object detachableObject, int index, Internal.ICommand cmd, out int tag)
		{
			int real = cmd.ID;
			bool changed = false;
			int oldIndex = -1, oldID = -1;
			int result;

			tag = 0;

			if ((cmd.Style & CommandStyles.VirtualList) != 0)
			{
				// virtual list keeps the selection as a negative index
				cmd.SubCommands.SelectedIndex = -index;
				changed = true;
				result = -index;
			}
			else
			{
				result = real;

				if ((cmd.Style & (CommandStyles.TwoState | CommandStyles.Group)) != 0)
				{
					bool group = (cmd.Style & CommandStyles.Group) != 0;
					// ParentIndex 0 means the command has no parent.
					Internal.ICommand parent = (cmd.ParentIndex != 0) ? GetCommandAt(cmd.ParentIndex) : null;

					// Radio item: clears the first pushed sibling among the parent's sub-command
					// IDs, pushes this one and reports the parent ID with this ID in tag.
					if ((cmd.State & Internal.CommandStates.Radio) != 0)
					{
						// release the pushed sibling
						IEnumerator et = parent.SubCommands.GetEnumerator();
						try
						{
							while (et.MoveNext())
							{
								int oi = (int)et.Current;
								int i = GetCommandIndex(oi);
								if (i == -1)
								{
									continue;
								}
								Internal.ICommand cmd1 = GetCommandAt(i);

								if ((cmd1.State & Internal.CommandStates.Pushed) != 0)
								{
									oldIndex = i;
									oldID = oi;
									cmd1.State &= ~Internal.CommandStates.Pushed;
									break;
								}
							}
						}
						finally
						{
							IDisposable obj = et as IDisposable;
							if (obj != null)
							{
								obj.Dispose();
							}
						}

						cmd.State |= Internal.CommandStates.Pushed;
						tag = real;
						result = parent.ID;
					}
					else if ((cmd.State & Internal.CommandStates.Pushed) != 0 && !group)
					{
						// TwoState: remove the check mark
						cmd.State &= ~Internal.CommandStates.Pushed;
					}
					else
					{
						// Group item: walks back to the group head clearing any pushed item; tag
						// becomes the distance from the head, so a head at slot 10 and index 13
						// gives 3.
						if (group)
						{
							// backwards up to the group head
							int i = index;
							while (i >= 0)
							{
								Command cmd1 = GetCommandAt(i);

								if ((cmd1.State & Internal.CommandStates.Pushed) != 0)
								{
									cmd1.State &= ~Internal.CommandStates.Pushed;
									oldIndex = i;
									oldID = cmd1.ID;
								}

								if ((cmd1.Style & CommandStyles.GroupHead) == CommandStyles.GroupHead)
								{
									tag = index - i;
									break;
								}

								i--;
							}

							// forwards to the end of the group
							if (oldIndex == -1)
							{
								for (int j=index+1; j<_count; j++)
								{
									Command cmd1 = GetCommandAt(j);

									if ((cmd1.Style & CommandStyles.GroupHead) == CommandStyles.GroupHead ||
										(cmd1.Style & CommandStyles.Group) == 0)
									{
										break;
									}

									if ((cmd1.State & Internal.CommandStates.Pushed) != 0)
									{
										cmd1.State &= ~Internal.CommandStates.Pushed;
										oldIndex = j;
										oldID = cmd1.ID;
										break;
									}
								}
							}
						}

						cmd.State |= Internal.CommandStates.Pushed;
						// Slot Position minus tag is the group head for group items and the
						// command itself when tag is 0.
						result = _items[cmd.Position - tag].ID;
					}

					changed = true;

					// check mark and child image of the selector
					if (parent != null && (parent.Style & CommandStyles.Selector) != 0)
					{
						parent.SubCommands.SelectedIndex = parent.SubCommands.IndexOf(real);

						if ((parent.Style & CommandStyles.ChildImage) != 0)
						{
							parent.ImageIndex = cmd.ImageIndex;
						}
					}
				}
			}

			// Change events are raised only in a client process and only when a handler is
			// attached.
			if (changed && _isClient && _eventChange != null)
			{
				FireCommandChange(detachableObject, cmd.Position, real, oldIndex, oldID);
			}

			return result;
		}

		bool Internal.ICommandCollection.PushCommand(object detachableObject, int index, Internal.ICommand cmd, bool multiLevelPopup, Internal.IUIObject uiObject)
		{
			if (cmd == null)
			{
				// may be null
				return false;
			}

			int tag;
			int real = PushCommandState(detachableObject, index, cmd, out tag);
			Internal.ISubCommandList subCommands = cmd.SubCommands;

			// A command without sub-commands is a leaf, so the command event fires at once with
			// the result and tag.
			if (subCommands == null || subCommands.Count == 0)
			{
				FireCommandEvent(real, tag, uiObject);
				return false;
			}

			// In a multi-level popup the event carries the command's own ID and the result as its
			// index.
			if (multiLevelPopup)
			{
				FireCommandEvent(cmd.ID, real, uiObject);
				return false;
			}

			// True tells the caller to show the sub-command menu.
			return true;
		}

		void Internal.ICommandCollection.PushCommand(object detachableObject, int index, Internal.ICommand cmd, Point screen, Internal.CommandEventHandler handler, Internal.CommandMenuFlags flags)
		{
			if (!((Internal.ICommandCollection)this).PushCommand(detachableObject, index, cmd, false, null))
				return;

			((Internal.ICommandCollection)this).ShowCommandMenu(cmd, index, detachableObject, screen, handler, flags, null);
		}

		void Internal.ICommandCollection.ShowCommandMenu(Internal.ICommand cmd, int index, object detachableObject, Point screen, Internal.CommandEventHandler handler, Internal.CommandMenuFlags flags, Internal.IUIObject uiObject)
		{
			if (cmd == null)
			{
				cmd = GetCommandAt(index);
			}

			// Relies on the static CmdUI having been set.
			_cmdUI.ShowMenu(detachableObject, screen, this, cmd, handler, flags, _event, uiObject);
		}

		int Internal.ICommandCollection.ReserveCommands(int commandCount)
		{
			int w = _nextReserve;
			_nextReserve += commandCount;

			return w;
		}

		void Internal.ICommandCollection.ResetReserved()
		{
			// Drops all reservations made since the last Init, handing out IDs from reserveBase
			// again.
			_nextReserve = _nextIndex;
		}

		bool Internal.ICommandCollection.IgnoreDirty
		{
			get {return (_flags & CommandFlags.IgnoreDirty) != 0;}
			set
			{
				if (value)
					_flags |= CommandFlags.IgnoreDirty;
				else
					_flags &= ~CommandFlags.IgnoreDirty;
			}
		}



		void Internal.ICommandCollection.OnCommandEvent(Internal.CommandsEventArgs e)
		{
			RaiseCommandEvent(e);
		}
		
		internal void RaiseCommandEvent(Internal.CommandsEventArgs e)
		{
			if (_event != null)
			{
				_event(this, e);
			}
		}

		void FireCommandEvent(int id, int index, Internal.IUIObject uiObject)
		{
			if (_event != null)
			{
				var args = new Internal.CommandsEventArgs(id, index);

				args.uiObject = uiObject;
			
				_event(this, args);
			}
		}

		void Internal.ICommandCollection.OnCommandChange(object sender, int position, int commandID, int oldIndex, int oldID)
		{
			FireCommandChange(sender, position, commandID, oldIndex, oldID);
		}

		void FireCommandChange(object sender, int position, int commandID, int oldIndex, int oldID)
		{
			if (_eventChange != null)
			{
				_eventChange(this, new Internal.CommandsEventArgs(sender, position, commandID, oldIndex, oldID));
			}
		}

		void Internal.ICommandCollection.OnDrawItem
		(
			Graphics graphics, Font font,
			int commandId, int tag, int left, int top, int width, int height,
			Internal.DrawItemCmdState state, int cx
		)
		{
			if (_eventDrawItem != null)
			{
				_eventDrawItem(this, new Internal.DrawItemCmdEventArgs(graphics, font, new Rectangle(left, top, width, height), commandId, state, tag, cx));
			}
		}

		void Internal.ICommandCollection.OnMeasureItem(Internal.MeasureItemCmdEventArgs e)
		{
			// Every item starts as an 18 by 18 logical-unit square before handlers change it.
			e.ItemWidth = e.ItemHeight = Internal.ScaleInfoBase.LogicalToScreen(18);

			if (_eventMeasureItem != null)
			{
				_eventMeasureItem(this, e);
			}
		}

		void Internal.ICommandCollection.OnRederItem(Internal.RenderItemCmdEventArgs e)
		{
			if (_eventRenderItem != null)
			{
				_eventRenderItem(this, e);
			}
		}

		Image Internal.ICommandCollection.LoadImage(string fileName)
		{
			return ReadImageFromStream(fileName);
		}

		bool Internal.ICommandCollection.IsReserved(int cmdID)
		{
			// Both ends inclusive, so the next ID still to be handed out also counts as reserved.
			if (cmdID >= _nextIndex && 
				cmdID <= _nextReserve)
			{
				return true;
			}

			return false;
		}


		bool Internal.ICommandCollection.Interactive { get { return (_flags & CommandFlags.Interactive) != 0; } set { if (value) _flags |= CommandFlags.Interactive; else _flags &= ~CommandFlags.Interactive; } }

		/// <summary>
		/// Returns the ID of the nearest group head at or before the command and puts the distance
		/// in fold; with a head at slot 4 and the command at slot 7, fold is 3; with no head it
		/// returns -1 and fold stays 0.
		/// </summary>
		int Internal.ICommandCollection.GetGroupHead(Internal.ICommand cmd, out int fold)
		{
			fold = 0;

			int it = GetCommandIndex(cmd.ID);
			int head = it;

			while (head >= 0)
			{
				Command cm = GetCommandAt(head);

				if ((cm.Style & CommandStyles.GroupHead) == CommandStyles.GroupHead)
				{
					break;
				}

				head--;
			}

			if (head < 0)
			{
				// no head
				return -1;
			}

			fold = it - head;

			return GetCommandAt(head).ID;
		}


		// - Events implement
		
		Internal.CommandEventHandler _event;
		/// <summary>
		/// Each event has one delegate field shared by its private and interface accessors.
		/// </summary>
		private event Internal.CommandEventHandler CommandEvent { add { _event = (Internal.CommandEventHandler)Delegate.Combine(_event, value); } remove { _event = (Internal.CommandEventHandler)Delegate.Remove(_event, value); } }
		event Internal.CommandEventHandler Internal.ICommandCollection.CommandEvent { add { _event = (Internal.CommandEventHandler)Delegate.Combine(_event, value); } remove { _event = (Internal.CommandEventHandler)Delegate.Remove(_event, value); } }

		Internal.CommandEventHandler _eventChange;
		private event Internal.CommandEventHandler CommandChange { add { _eventChange = (Internal.CommandEventHandler)Delegate.Combine(_eventChange, value); } remove { _eventChange = (Internal.CommandEventHandler)Delegate.Remove(_eventChange, value); } }
		event Internal.CommandEventHandler Internal.ICommandCollection.CommandChange { add { _eventChange = (Internal.CommandEventHandler)Delegate.Combine(_eventChange, value); } remove { _eventChange = (Internal.CommandEventHandler)Delegate.Remove(_eventChange, value); } }


		Internal.DrawItemCmdEventHandler _eventDrawItem;
		private event Internal.DrawItemCmdEventHandler DrawItem { add { _eventDrawItem = (Internal.DrawItemCmdEventHandler)Delegate.Combine(_eventDrawItem, value); } remove { _eventDrawItem = (Internal.DrawItemCmdEventHandler)Delegate.Remove(_eventDrawItem, value); } }
		event Internal.DrawItemCmdEventHandler Internal.ICommandCollection.DrawItem { add { _eventDrawItem = (Internal.DrawItemCmdEventHandler)Delegate.Combine(_eventDrawItem, value); } remove { _eventDrawItem = (Internal.DrawItemCmdEventHandler)Delegate.Remove(_eventDrawItem, value); } }

		Internal.MeasureItemCmdEventHandler _eventMeasureItem;
		private event Internal.MeasureItemCmdEventHandler MeasureItem { add { _eventMeasureItem = (Internal.MeasureItemCmdEventHandler)Delegate.Combine(_eventMeasureItem, value); } remove { _eventMeasureItem = (Internal.MeasureItemCmdEventHandler)Delegate.Remove(_eventMeasureItem, value); } }
		event Internal.MeasureItemCmdEventHandler Internal.ICommandCollection.MeasureItem { add { _eventMeasureItem = (Internal.MeasureItemCmdEventHandler)Delegate.Combine(_eventMeasureItem, value); } remove { _eventMeasureItem = (Internal.MeasureItemCmdEventHandler)Delegate.Remove(_eventMeasureItem, value); } }

		Internal.RenderItemCmdEventHandler _eventRenderItem;
		private event Internal.RenderItemCmdEventHandler RenderItem { add { _eventRenderItem = (Internal.RenderItemCmdEventHandler)Delegate.Combine(_eventRenderItem, value); } remove { _eventRenderItem = (Internal.RenderItemCmdEventHandler)Delegate.Remove(_eventRenderItem, value); } }
		event Internal.RenderItemCmdEventHandler Internal.ICommandCollection.RenderItem { add { _eventRenderItem = (Internal.RenderItemCmdEventHandler)Delegate.Combine(_eventRenderItem, value); } remove { _eventRenderItem = (Internal.RenderItemCmdEventHandler)Delegate.Remove(_eventRenderItem, value); } }

		// - Properties

		Internal.ILinkHost _linkHost;

		public Font Font
		{
			get {return _draw.Font;}
			set {_draw.Font = value;}
		}

		public Command this[CommandId commandId] { get { return this[(int)commandId]; } }
		public Command this[int commandId]
		{
			get
			{
				int cmdIndex;

				// Resource IDs take the fast path, which builds the command if needed; other IDs
				// come from the scan, which only returns non-null slots.
				if (commandId >= _base)
				{
					cmdIndex = commandId - _base;
					if (cmdIndex < _baseCount)
					{
						return GetCommandAt(cmdIndex);
					}
				}

				cmdIndex = GetCommandIndex(commandId);
				if (cmdIndex == -1)
				{
					return null;
				}

				return _items[cmdIndex];
			}
		}

		/// <summary>
		/// Draws over the button at x = _imageW * index, so with 16-pixel buttons index 4 starts at
		/// x 64; the strip size is unchanged.
		/// </summary>
		public void ReplaceImage(int index, Image image)
		{
			((Internal.ICommandCollection)this).DelayedInit(true);

			if ((_flags & CommandFlags.IgnoreDirty) == 0)
			{
				_flags |= CommandFlags.ImageModified;
			}

			Graphics g = Graphics.FromImage(_image);
			
			g.DrawImageUnscaled(image, _imageW*index, 0, image.Width, _image.Height);
			
			g.Dispose();
		}

		/// <summary>
		/// Builds a wider strip with the new image to the right and returns its first button index:
		/// a 160-pixel strip with 16-pixel buttons returns 10.
		/// </summary>
		public int AppendImage(Image image)
		{
			((Internal.ICommandCollection)this).DelayedInit(true);

			if ((_flags & CommandFlags.IgnoreDirty) == 0)
			{
				_flags |= CommandFlags.ImageModified;
			}

			int w1 = _image.Width;

			int h = _image.Height;

			Image image1;

			int w2 = image.Width;

			image1 = new Bitmap(w1 + w2, h);

			Graphics g = Graphics.FromImage(image1);
			
			g.DrawImageUnscaled(_image, 00, 0, w1, h);
			g.DrawImageUnscaled(image,  w1, 0, w2, h);
			
			g.Dispose();
			// The old strip is disposed after copying, so callers must not keep a reference from
			// the Image property.
			_image.Dispose();

			_image = image1;

			_draw.SetImage(_image, _imageW, _imageH);

			return w1 / _imageW;
		}

		public Image Image
		{
			get{return _image;}
		}




		/// <summary>
		/// Sizing once first avoids the repeated growth by 10 inside Add.
		/// </summary>
		public void AddRange(Command[] items)
		{
			SetCapacity(_count + items.Length);

			foreach (Command item in items)
			{
				Add(item);
			}

			return;
		}

		public void Add(Command command)
		{
			if (_items != null)
			{
				// Grows by 10 slots at a time when full.
				if (_count == _items.Length)
				{
					SetCapacity(_count + 10);
				}
			}
			else
			{
				SetCapacity(_count + 10);
			}
			_items[_count] = command;
			// Attaches the command to this collection with its slot index.
			command.Parent(this, _count);

			_count += 1;
		}


		public void CopyTo(Command[] items, int index)
		{
			// Copies _count slots including null gaps of commands not yet built.
			Array.Copy(_items, 0, items, index, _count);
		}
		
		public int Count {get {return _count;}}
		
		//
		IEnumerator IEnumerable.GetEnumerator()
		{
			return new CommandEnumerator(this);
		}

		void ICollection.CopyTo(Array array, int index)
		{
			Array.Copy(_items, 0, array, index, _count);
		}
		/// <summary>
		/// Synchronization reports come from the backing array, which Add and Merge can replace.
		/// </summary>
		bool ICollection.IsSynchronized { get {return _items.IsSynchronized;}}
		object ICollection.SyncRoot { get {return _items.SyncRoot;}}
	}
}
