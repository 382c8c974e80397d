/*
 * Resolves property paths, nested references and collections of persistent objects during criteria
 * evaluation, using the member metadata of the owner class. A path is first looked up whole. If
 * that fails, GetPropertyValue tries longer and longer leading prefixes until one names a
 * reference member. It then hands the rest of the path to the referenced class's own descriptor,
 * so evaluation recurses class by class. A null source yields null, and a path that cannot be
 * resolved raises InvalidPropertyPathException.
 */
using System.Collections;
using DevExpress.Data.Filtering.Helpers;
using DevExpress.Data.Filtering.Exceptions;
using System.Reflection.Emit;
using System.Reflection;
namespace DevExpress.Xpo.Metadata.Helpers {
	public class EvaluatorContextDescriptorXpo : EvaluatorContextDescriptor {
		public readonly XPClassInfo Owner;
		public EvaluatorContextDescriptorXpo(XPClassInfo owner) {
			this.Owner = owner;
		}
		public override object GetPropertyValue(object source,EvaluatorProperty propertyPath) {
			if(source == null) {
				return null;
			}
			// A direct hit covers simple members as well as dotted paths that the member
			// collection can resolve on its own.
			XPMemberInfo mi = MemberInfoCollection.GetMember(Owner, propertyPath.PropertyPath); 
			if(mi!=null) {
				return mi.GetValue(source);
			}
			// This is reached only when no member matched; the "this" marker evaluates to the
			// source object itself.
			if(EvaluatorProperty.GetIsThisProperty(propertyPath.PropertyPath)) {
				return source;
			}
			string[] propertyPathTokenized = propertyPath.PropertyPathTokenized;
			DevExpress.Data.Filtering.Helpers.EvaluatorProperty subProperty = propertyPath.SubProperty;
			// For "A.B.C", i=1 tests "A" and passes subProperty "B.C"; if "A" is not a reference,
			// subProperty advances to "C" and i=2 tests "A.B" with "C". The subProperty therefore
			// always holds the tokens after the tested prefix.
			for(int i = 1; i < propertyPathTokenized.Length; i++) {
				string currentPath = string.Join(".", propertyPathTokenized, 0, i);
				mi = MemberInfoCollection.GetMember(Owner, currentPath);
				if(mi != null && mi.ReferenceType != null) {
					object reference = mi.GetValue(source);
					return mi.ReferenceType.GetEvaluatorContextDescriptor().GetPropertyValue(reference, subProperty);
				}
				// The guard stops subProperty from advancing past the last token.
				if(i + 1 < propertyPathTokenized.Length)
					subProperty = subProperty.SubProperty;
			}
			// No prefix named a reference member, so the path cannot be split and forwarded.
			throw new InvalidPropertyPathException(Res.GetString("MetaData_IncorrectPath", Owner.FullName, propertyPath.PropertyPath));
		}
		public override EvaluatorContext GetNestedContext(object source,string propertyPath) {
			if(source == null) {
				return null;
			}
			XPMemberInfo mi = MemberInfoCollection.GetMember(Owner, propertyPath);
			// Only a full path to a reference member is accepted here; a null reference gives a
			// null context rather than an error.
			if(mi != null && mi.ReferenceType != null) {
				object reference = mi.GetValue(source);
				if(reference == null) {
					return null;
				}
				EvaluatorContextDescriptor descr = mi.ReferenceType.GetEvaluatorContextDescriptor();
				return new EvaluatorContext(descr, reference);
			} else {
				throw new InvalidPropertyPathException(Res.GetString("MetaData_IncorrectPath", Owner.FullName, propertyPath));
			}
		}
		public override System.Collections.IEnumerable GetCollectionContexts(object source, string collectionName) {
			if(source == null) {
				return null;
			}
			XPMemberInfo mi = MemberInfoCollection.GetMember(Owner, collectionName);
			if(mi == null) {
				throw new InvalidPropertyPathException(Res.GetString("MetaData_IncorrectPath", Owner.FullName, collectionName));
			} else {
				XPBaseCollection collection = (XPBaseCollection)mi.GetValue(source);
				if(collection == null) {
					return null;
				}
				// The element descriptor comes from the collection's object class, not from the
				// member's metadata.
				EvaluatorContextDescriptor descr = collection.GetObjectClassInfo().GetEvaluatorContextDescriptor();
				return new CollectionContexts(descr, collection);
			}
		}
	}
}
