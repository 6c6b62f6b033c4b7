using System.Collections;
using System.Globalization;

using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>
	/// A command of a CommandCollection: its id, text, image (an index in the collection's image
	/// strip, -1 for none), style, state flags and sub-commands (the ids of the commands of its menu
	/// or list). Changes mark the command as modified, so the collection saves it, and tell the
	/// collection's bars to repaint it.
	/// </summary>
	/// <remarks>
	/// A resource command is read from the "Commands" stream of the collection's resources: an Int32
	/// count, then an Int32 stream offset for each command, and at each offset the command's style,
	/// state, image index, parent (a resource index, 0 for none) and the count and resource indexes
	/// of its sub-commands, all Int32. Its text is the resource string named by its resource index.
	/// </remarks>
	public sealed class Command : ICommand, IPersistable
	{
		CommandCollection _commands;
		int _position;
		int _id;
		string _text;
		CommandStyles _style;
		CommandStates _state;
		int _imageIndex;
		int _parentIndex;
		readonly SubCommandList _subCommands;

		public Command(int id)
		{
			_id = id;
			_position = -1;
			_imageIndex = -1;
			_subCommands = new SubCommandList(this);
		}

		internal Command(CommandCollection commands)
			: this(0)
		{
			_commands = commands;
		}

		internal Command(CommandCollection commands, int position, int id)
			: this(id)
		{
			_commands = commands;
			_position = position;
		}

		internal Command(CommandCollection commands, ref ResourceState objs, int position, int resourceIndex, int idBase, int imageOffset)
			: this(idBase + resourceIndex)
		{
			_commands = commands;
			_position = position;

			System.IO.BinaryReader br = objs._br;
			objs._strm.Position = 4 + 4 * resourceIndex;
			objs._strm.Position = br.ReadInt32();

			_style = (CommandStyles)br.ReadInt32();
			_state = (CommandStates)br.ReadInt32();
			int image = br.ReadInt32();
			_imageIndex = (image == -1) ? -1 : image + imageOffset;
			int parent = br.ReadInt32();
			// Parents and sub-commands are written as resource indexes; merged commands sit at
			// position - resourceIndex past their resource index and take ids from idBase.
			_parentIndex = (parent == 0) ? 0 : parent + position - resourceIndex;
			int count = br.ReadInt32();
			for (int i = 0; i < count; i++)
				_subCommands.Ids.Add(idBase + br.ReadInt32());

			_text = objs._rs.GetString(resourceIndex.ToString(CultureInfo.InvariantCulture));
		}

		/// <summary>
		/// Places the command in a collection, at the given position.
		/// </summary>
		internal void Parent(CommandCollection commands, int position)
		{
			_commands = commands;
			_position = position;
		}

		internal CommandCollection Collection
		{
			get { return _commands; }
		}

		// - Properties

		public int ID
		{
			get { return _id; }
		}

		public string Text
		{
			get { return _text; }
			set
			{
				if (_text == value)
					return;
				_text = value;
				OnChanged();
			}
		}

		public CommandStyles Style
		{
			get { return _style; }
			set
			{
				if (_style == value)
					return;
				_style = value;
				OnChanged();
			}
		}

		/// <summary>
		/// Pushing a command sets its Pushed state and releasing clears it; the check mark that
		/// painters draw follows it.
		/// </summary>
		internal CommandStates State
		{
			get { return _state; }
			set
			{
				CommandStates state = value;
				if (((state ^ _state) & CommandStates.Pushed) != 0)
				{
					if ((state & CommandStates.Pushed) != 0)
						state |= CommandStates.Checked;
					else
						state &= ~CommandStates.Checked;
				}
				if (state == _state)
					return;
				_state = state;
				OnChanged();
			}
		}

		public bool Enabled
		{
			get { return (_state & CommandStates.Disabled) == 0; }
			set
			{
				if (value)
					State &= ~CommandStates.Disabled;
				else
					State |= CommandStates.Disabled;
			}
		}

		/// <summary>
		/// Checking a command of a group releases the other commands of its group, and checking a
		/// radio command releases the other sub-commands of its parent.
		/// </summary>
		public bool Checked
		{
			get { return (_state & (CommandStates.Checked | CommandStates.Pushed)) != 0; }
			set
			{
				if (value)
				{
					if (_commands != null && _position >= 0)
						ReleaseSiblings();
					State |= CommandStates.Checked | CommandStates.Pushed;
				}
				else
					State &= ~(CommandStates.Checked | CommandStates.Pushed);
			}
		}

		public int ImageIndex
		{
			get { return _imageIndex; }
			set
			{
				if (_imageIndex == value)
					return;
				_imageIndex = value;
				OnChanged();
			}
		}

		public ISubCommandList SubCommands
		{
			get { return _subCommands; }
		}

		internal int Position
		{
			get { return _position; }
		}

		internal int ParentIndex
		{
			get { return _parentIndex; }
			set { _parentIndex = value; }
		}

		// - Changes

		internal void OnChanged()
		{
			if (_commands == null || _position < 0)
				return;
			if (_commands.ValidateIndex(_id))
				_state |= CommandStates.Modified;
			((ICommandCollection)_commands).OnCommandChange(null, _position, _id, -1, -1);
		}

		void ReleaseSiblings()
		{
			if ((_state & CommandStates.Radio) != 0 && _parentIndex != 0)
			{
				Command parent = _commands.GetCommandAt(_parentIndex);
				foreach (int id in parent.SubCommands)
				{
					int index = ((ICommandCollection)_commands).GetCommandIndexFromID(id);
					if (index != -1 && index != _position)
						_commands.GetCommandAt(index).Checked = false;
				}
				return;
			}

			if ((_style & CommandStyles.Group) == 0)
				return;

			// The group runs back to its head and on up to the next head or the first command that
			// is no group member.
			int i = _position;
			while (i > 0 && (_commands.GetCommandAt(i).Style & CommandStyles.GroupHead) != CommandStyles.GroupHead
				&& (_commands.GetCommandAt(i - 1).Style & CommandStyles.Group) != 0)
				i--;
			for (; i < _commands.Count; i++)
			{
				Command cmd = _commands.GetCommandAt(i);
				if (i != _position)
				{
					if ((cmd.Style & CommandStyles.Group) == 0 || (cmd.Style & CommandStyles.GroupHead) == CommandStyles.GroupHead)
					{
						if (i > _position)
							break;
					}
					cmd.Checked = false;
				}
			}
		}

		// - ICommand

		CommandStates ICommand.State
		{
			get { return State; }
			set { State = value; }
		}

		int ICommand.ParentIndex
		{
			get { return _parentIndex; }
		}

		int ICommand.Position
		{
			get { return _position; }
		}

		ICommandCollection ICommand.Commands
		{
			get { return _commands; }
		}

		// - Persistence

		void IPersistable.Serialize(bool save, IPersistBase ps)
		{
			ps.Serialize("Position", ref _position, -1);
			if (_position == -1)
				return;
			ps.Serialize("ID", ref _id, 0);
			ps.Serialize("Text", ref _text);
			_style = (CommandStyles)ps.Serialize("Style", _style, CommandStyles.None);
			_state = (CommandStates)ps.Serialize("State", _state, (CommandStates)0);
			ps.Serialize("ImageIndex", ref _imageIndex, -1);
			ps.Serialize("ParentIndex", ref _parentIndex, 0);
			_subCommands.Serialize(save, ps);
		}
	}

	/// <summary>
	/// The sub-commands of a command, kept as command ids, with the selected one of a selector.
	/// </summary>
	internal sealed class SubCommandList : ISubCommandList
	{
		readonly Command _owner;
		internal readonly ArrayList Ids = new ArrayList();
		int _selectedIndex;

		internal SubCommandList(Command owner)
		{
			_owner = owner;
		}

		public int Count
		{
			get { return Ids.Count; }
		}

		public int this[int index]
		{
			get { return (int)Ids[index]; }
		}

		public int IndexOf(int command)
		{
			return Ids.IndexOf(command);
		}

		public void Insert(int index, int command)
		{
			Ids.Insert(index, command);
			_owner.OnChanged();
		}

		public void RemoveAt(int index)
		{
			Ids.RemoveAt(index);
			_owner.OnChanged();
		}

		public int SelectedIndex
		{
			get { return _selectedIndex; }
			set
			{
				if (_selectedIndex == value)
					return;
				_selectedIndex = value;
				_owner.OnChanged();
			}
		}

		/// <summary>
		/// Wires the selector at the given command index to its sub-commands: each takes it as its
		/// parent, the checked one becomes the selection, and a ChildImage selector shows its image.
		/// </summary>
		public void SetSelector(int command)
		{
			CommandCollection commands = _owner.Collection;
			for (int i = 0; i < Ids.Count; i++)
			{
				int index = ((ICommandCollection)commands).GetCommandIndexFromID((int)Ids[i]);
				if (index == -1)
					continue;
				Command sub = commands.GetCommandAt(index);
				if (sub.ParentIndex == 0)
					sub.ParentIndex = command;
				if (sub.Checked)
				{
					_selectedIndex = i;
					if ((_owner.Style & CommandStyles.ChildImage) != 0)
						_owner.ImageIndex = sub.ImageIndex;
				}
			}
		}

		public IEnumerator GetEnumerator()
		{
			return Ids.GetEnumerator();
		}

		internal void Serialize(bool save, IPersistBase ps)
		{
			int count = Ids.Count;
			ps.Serialize("SubCommandCount", ref count, 0);
			if (!save)
				Ids.Clear();
			for (int i = 0; i < count; i++)
			{
				int id = save ? (int)Ids[i] : 0;
				ps.Serialize("SubCommand" + i.ToString(CultureInfo.InvariantCulture), ref id, 0);
				if (!save)
					Ids.Add(id);
			}
			ps.Serialize("SelectedIndex", ref _selectedIndex, 0);
		}
	}
}
