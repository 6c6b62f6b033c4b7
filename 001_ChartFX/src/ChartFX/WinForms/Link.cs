using System;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>
	/// The link an element of the chart (a title, a grid line, the series) leads to. The host is the
	/// chart that resolves its URL; hasEvent tells that the chart raises an event on the link.
	/// </summary>
	public sealed class Link : IPersistable, ILink
	{
		object owner;
		ILinkHost host;
		bool hasEvent;
		string url;

		public Link()
		{
		}

		internal Link(object owner, object host, bool hasEvent)
		{
			Init(owner, host);
			this.hasEvent = hasEvent;
		}

		/// <summary>Ties the link to its element and to the chart that hosts it.</summary>
		internal void Init(object owner, object host)
		{
			this.owner = owner;
			this.host = host as ILinkHost;
		}

		public string Url
		{
			get { return url; }
			set { url = value; }
		}

		string ILink.FinalUrl
		{
			get
			{
				if (string.IsNullOrEmpty(url))
					return null;
				return host != null ? host.ResolveUrl(url) : url;
			}
		}

		void IPersistable.Serialize(bool saving, IPersistBase ps)
		{
			ps.Serialize("Url", ref url);
		}

		/// <summary>Reads or writes the link of an element; returns the link the element keeps.</summary>
		internal static Link SerializeLink(IPersistBase persist, Link link)
		{
			return (Link)persist.Serialize("Link", link, "Link", ObjFlags.None);
		}
	}
}
