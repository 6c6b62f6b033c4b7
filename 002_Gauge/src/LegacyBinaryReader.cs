/*
 * Reads a stream in which single bytes were stored as 16-bit values: ReadByte and ReadBytes read
 * one Int16 per byte and keep its low 8 bits. ReadString turns the flag on while the base string
 * read runs, so any byte reads it makes through these overrides take real single bytes.
 */
using System.IO;

internal sealed class LegacyBinaryReader : BinaryReader
{
	#region Fields (1) 

	bool unicode = false;

	#endregion Fields 

	#region Constructors (1) 

	public LegacyBinaryReader(Stream s) : base(s) {}

	#endregion Constructors 

	#region Methods (3) 

	public override byte ReadByte()
	{
		if(unicode)
			return base.ReadByte();
		else
			return (byte)(base.ReadInt16());
	}

	public override byte[] ReadBytes(int count)
	{
		if(unicode)
			return base.ReadBytes(count);
		else
		{
			byte[] b = new byte[count];
			for(int i=0; i<count; i++)
				b[i] = (byte)base.ReadInt16();
			return b;
		}
	}

	public override string ReadString()
	{
		unicode = true;
		string ret = base.ReadString();
		unicode = false;
		return ret;
	}

	#endregion Methods 
}
