/*
 * Xunit tests pin down how the persistence layer builds statements for, stores and reads back the
 * model's classes. They cover insert order and identity sharing for a class spread over two
 * tables, the shape of an update, reuse of batch parameters, reading back in a new session and
 * parent-table inheritance. They also cover the object-type record, soft delete and purge, and
 * both kinds of association collection. Most tests open a fresh Jet catalog through TempCatalog,
 * which deletes its file on dispose, and disconnect their session inside the using block before
 * that happens. The insert and batch-parameter tests only build statements and never execute them.
 */
using System;
using System.Collections;
using DevExpress.Data.Filtering;
using DevExpress.Xpo.DB;
using DevExpress.Xpo.Generators;
using DevExpress.Xpo.Helpers;
using DevExpress.Xpo.Metadata;
using Xunit;

namespace DevExpress.Xpo.Tests {
	public class GeneratorRules {
		/// <summary>
		/// SentList keeps its own fields in SentLists under its parent's Lists table, so one insert
		/// gives two statements. The Lists row comes first and carries the identity parameter. The
		/// SentLists row has none of its own and reuses that same parameter object, so both rows
		/// share one key.
		/// </summary>
		[Fact]
		public void InsertWritesBaseTableFirstAndSharesTheIdentity() {
			ReflectionDictionary dictionary = new ReflectionDictionary();
			Session session = new Session(new SimpleDataLayer(dictionary, new SqliteConnectionProvider("Data Source=:memory:", AutoCreateOption.DatabaseAndSchema)));
			SentList list = new SentList(session);
			ArrayList statements = InsertQueryGenerator.GenerateInsert(dictionary, new BatchWideDataHolder(dictionary), list, null);
			Assert.Equal(2, statements.Count);
			InsertStatement first = (InsertStatement)statements[0], second = (InsertStatement)statements[1];
			Assert.Equal("Lists", first.Table.Name);
			Assert.Equal("SentLists", second.Table.Name);
			Assert.NotNull(first.IdentityParameter);
			Assert.Null(second.IdentityParameter);
			Assert.Contains(second.Parameters, p => ReferenceEquals(p, first.IdentityParameter));
		}

		/// <summary>
		/// Once saved, the photo has a key, and its update must be one statement, expected to
		/// affect exactly one row, with a where condition.
		/// </summary>
		[Fact]
		public void UpdateNeverWritesTheKeyAndExpectsOneRow() {
			using(TempCatalog catalog = new TempCatalog()) {
				Session session = catalog.NewSession();
				Photo photo = new Photo(session) { FullPath = "a.jpg" };
				photo.Save();
				ArrayList statements = UpdateQueryGenerator.GenerateUpdate(session.Dictionary, new BatchWideDataHolder(session.Dictionary), photo, null);
				UpdateStatement update = (UpdateStatement)Assert.Single(statements);
				Assert.Equal(1, update.RecordsAffected);
				// Each operand is cast to QueryOperand to read its column name; the key column OID
				// must never be among the written columns.
				Assert.DoesNotContain(update.Operands, o => ((QueryOperand)o).ColumnName == "OID");
				Assert.NotNull(update.Condition);
				session.Disconnect();
			}
		}

		/// <summary>
		/// The batch holder hands back the same parameter object for an equal value and a different
		/// one for another value.
		/// </summary>
		[Fact]
		public void BatchParametersAreSharedByValue() {
			BatchWideDataHolder batch = new BatchWideDataHolder(new ReflectionDictionary());
			Assert.Same(batch.GetParameter("x"), batch.GetParameter("x"));
			Assert.NotSame(batch.GetParameter("x"), batch.GetParameter("y"));
		}
	}

	public class StoreRules {
		/// <summary>
		/// The list is read back through its base class and key in a second session, so it must
		/// come back as a SentList with Name from Lists and SentTo from SentLists.
		/// </summary>
		[Fact]
		public void ObjectSpreadOverTwoTablesReadsBackInANewSession() {
			using(TempCatalog catalog = new TempCatalog()) {
				Session first = catalog.NewSession();
				SentList list = new SentList(first) { Name = "June", SentTo = "Agency" };
				list.Save();
				first.Disconnect();
				Session second = catalog.NewSession();
				NoteList loaded = (NoteList)second.GetObjectByKey(typeof(NoteList), list.Oid);
				SentList sent = Assert.IsType<SentList>(loaded);
				Assert.Equal("June", sent.Name);
				Assert.Equal("Agency", sent.SentTo);
				second.Disconnect();
			}
		}

		/// <summary>
		/// DraftList shares its parent's table, so a search for DraftList with no criteria must
		/// skip the plain NoteList row "June" saved before it and find only "July".
		/// </summary>
		[Fact]
		public void ClassInItsParentsTableFindsOnlyItsOwnRows() {
			using(TempCatalog catalog = new TempCatalog()) {
				Session session = catalog.NewSession();
				new NoteList(session) { Name = "June" }.Save();
				new DraftList(session) { Name = "July", Draft = "yes" }.Save();
				DraftList found = (DraftList)session.FindObject(typeof(DraftList), null);
				Assert.Equal("July", found.Name);
				session.Disconnect();
			}
		}

		/// <summary>
		/// Asking twice for Photo's record gives the same object with a positive Oid, and looking
		/// that Oid up gives Photo's class info back.
		/// </summary>
		[Fact]
		public void TypesManagerStoresOneRecordPerClass() {
			using(TempCatalog catalog = new TempCatalog()) {
				Session session = catalog.NewSession();
				XPClassInfo photoClass = session.GetClassInfo(typeof(Photo));
				XPObjectType record = session.TypesManager.GetObjectType(photoClass);
				Assert.True(record.Oid > 0);
				Assert.Same(record, session.TypesManager.GetObjectType(photoClass));
				Assert.Same(photoClass, session.TypesManager.GetObjectType(record.Oid).TypeClassInfo);
				session.Disconnect();
			}
		}

		[Fact]
		public void DeletedRowsAreHiddenUnlessAskedFor() {
			using(TempCatalog catalog = new TempCatalog()) {
				Session session = catalog.NewSession();
				new Tag(session) { Name = "Sun" }.Save();
				// The stored name is "Sun", so this lookup also requires the name comparison to
				// ignore case; otherwise tag is null and Delete fails.
				Tag tag = (Tag)session.FindObject(typeof(Tag), new BinaryOperator("Name", "SUN"));
				tag.Delete();
				Assert.Null(session.FindObject(typeof(Tag), new BinaryOperator("Name", "Sun")));
				// Deleted rows stay stored: the trailing true asks FindObject to include them.
				Assert.NotNull(session.FindObject(typeof(Tag), new BinaryOperator("Name", "Sun"), true));
				session.Disconnect();
			}
		}

		/// <summary>
		/// Both photos are deleted, but the live note still refers to kept. The purge must process
		/// 2 deleted objects, remove 1 (gone) and leave 1 (kept), which stays findable when deleted
		/// rows are included.
		/// </summary>
		[Fact]
		public void PurgeKeepsDeletedRowsThatLiveRowsReferTo() {
			using(TempCatalog catalog = new TempCatalog()) {
				Session session = catalog.NewSession();
				Photo kept = new Photo(session) { FullPath = "kept.jpg" };
				Photo gone = new Photo(session) { FullPath = "gone.jpg" };
				kept.Save(); gone.Save();
				Note note = new Note(session) { Text = "live", Photo = kept };
				note.Save();
				kept.Delete();
				gone.Delete();
				PurgeResult result = session.PurgeDeletedObjects();
				Assert.Equal(2, result.Processed);
				Assert.Equal(1, result.Purged);
				Assert.Equal(1, result.NonPurged);
				Assert.NotNull(session.FindObject(typeof(Photo), new BinaryOperator("FullPath", "kept.jpg"), true));
				Assert.Null(session.FindObject(typeof(Photo), new BinaryOperator("FullPath", "gone.jpg"), true));
				session.Disconnect();
			}
		}
	}

	public class CollectionRules {
		/// <summary>
		/// Adding to photo.Tags must show the photo in tag.Photos before anything is saved. Saving
		/// only the photo must also store the unsaved tag and the link, since the other session
		/// finds the tag by the key "birds".
		/// </summary>
		[Fact]
		public void ManyToManyAddShowsOnBothSidesAndIsStored() {
			using(TempCatalog catalog = new TempCatalog()) {
				Session session = catalog.NewSession();
				Tag tag = new Tag(session) { Name = "Birds" };
				Photo photo = new Photo(session) { FullPath = "owl.jpg" };
				Assert.Empty(tag.Photos);
				photo.Tags.Add(tag);
				// The collection is copied into an object array so Assert.Contains gets a typed
				// sequence.
				Assert.Contains(photo, new ArrayList(tag.Photos).ToArray());
				photo.Save();
				session.Disconnect();
				Session other = catalog.NewSession();
				Tag loaded = (Tag)other.GetObjectByKey(typeof(Tag), "birds");
				Assert.Equal("owl.jpg", ((Photo)Assert.Single((IEnumerable)loaded.Photos)).FullPath);
				other.Disconnect();
			}
		}

		/// <summary>
		/// Adding to photo.Notes must set note.Photo at once, and saving the photo must save the
		/// note too, so it is no longer new.
		/// </summary>
		[Fact]
		public void OneToManyAddSetsTheBackReference() {
			using(TempCatalog catalog = new TempCatalog()) {
				Session session = catalog.NewSession();
				Photo photo = new Photo(session) { FullPath = "fox.jpg" };
				Note note = new Note(session) { Text = "red" };
				photo.Notes.Add(note);
				Assert.Same(photo, note.Photo);
				photo.Save();
				Assert.False(session.IsNewObject(note));
				session.Disconnect();
			}
		}

		[Fact]
		public void ContainsSelectsThroughTheLinkTable() {
			using(TempCatalog catalog = new TempCatalog()) {
				Session session = catalog.NewSession();
				Photo a = new Photo(session) { FullPath = @"C:\Photos\a.jpg" }, b = new Photo(session) { FullPath = @"C:\Photos\b.jpg" };
				a.Tags.Add(new Tag(session) { Name = "Sun" });
				a.Save(); b.Save();
				// The Contains condition matches photos having a tag that meets the inner
				// condition, here "sun" against the stored "Sun". So only a is found and b, with
				// no tags, is not.
				XPCollection found = new XPCollection(session, typeof(Photo), new ContainsOperator("Tags", new BinaryOperator("Name", "sun")));
				Assert.Same(a, Assert.Single((IEnumerable)found));
				session.Disconnect();
			}
		}
	}
}
