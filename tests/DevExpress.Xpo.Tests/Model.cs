using System;
using System.IO;
using DevExpress.Xpo;

namespace DevExpress.Xpo.Tests {
	// A small model shaped like the catalog's: an identity key, a string key, a one-to-many and a
	// many-to-many association, a class spread over two tables and one that shares its parent's table.
	[Persistent("Photos")]
	public class Photo : XPBaseObject {
		[Key(AutoGenerate = true)] public int OID = -1;
		[Size(255)] public string FullPath;
		[Association("PhotoTags", typeof(Tag))] public XPCollection Tags { get { return GetCollection("Tags"); } }
		[Association("PhotoNotes", typeof(Note))] public XPCollection Notes { get { return GetCollection("Notes"); } }
		public Photo(Session session) : base(session) { }
	}
	[Persistent("Tags")]
	public class Tag : XPBaseObject {
		[Key, Size(64)] public string Name;
		[Association("PhotoTags", typeof(Photo))] public XPCollection Photos { get { return GetCollection("Photos"); } }
		public Tag(Session session) : base(session) { }
	}
	[Persistent("Notes")]
	public class Note : XPObject {
		public string Text;
		[Association("PhotoNotes")] public Photo Photo;
		public Note(Session session) : base(session) { }
	}
	[Persistent("Lists")]
	public class NoteList : XPObject {
		public string Name;
		public NoteList(Session session) : base(session) { }
	}
	[Persistent("SentLists")]
	public class SentList : NoteList {
		public string SentTo;
		public SentList(Session session) : base(session) { }
	}
	[Persistent("DraftLists"), MapInheritance(MapInheritanceType.ParentTable)]
	public class DraftList : NoteList {
		public string Draft;
		public DraftList(Session session) : base(session) { }
	}

	/// <summary>A fresh catalog file per test, named the way the program names it (a Jet connection string).</summary>
	public sealed class TempCatalog : IDisposable {
		public readonly string File = Path.Combine(Path.GetTempPath(), "xpotest-" + Guid.NewGuid().ToString("N") + ".mdb");
		public string ConnectionString { get { return "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" + File + ";Mode=Share Deny None;"; } }
		public Session NewSession() {
			Session s = new Session();
			s.ConnectionString = ConnectionString;
			s.Connect();
			return s;
		}
		public void Dispose() { if(System.IO.File.Exists(File)) System.IO.File.Delete(File); }
	}
}
