/*
 * Keeps a managed list of annotations for one image and mirrors its rectangle annotations into
 * that image's native annotation list through the handle. Add appends one rectangle natively,
 * while Insert, Remove and the indexer setter rebuild the whole native list through SyncNative,
 * and Clear empties both lists. Only AnnotationRect items reach native code; other annotations
 * live only in the managed list. The typed Enumerator lets foreach yield Annotation directly.
 */
using System;
using System.Collections;
namespace VALMENO.Image {

	public class AnnotationCollection: CollectionBase  {
		private VALMENOImage img;

		public AnnotationCollection(VALMENOImage img) {
			this.img = img;
		}
		public virtual void AddRange(Annotation[] items) {
			foreach(Annotation a in items) {
				this.Add(a);
			}
		}
		public virtual void AddRange(AnnotationCollection items) {
			foreach( Annotation a in items) {
				this.Add( a );
			}
		}

		/// <summary>
		/// Appending the single rectangle avoids a full rebuild, because the new item is also last
		/// in the managed list.
		/// </summary>
		public virtual void Add(Annotation value) {
			List.Add(value);
			if(value is AnnotationRect) {
				VALMENOImageDLL.ImageAddAnnotationRect(img.GetHandle(), value.X,
					value.Y, ((AnnotationRect)value).Width, ((AnnotationRect)value).Height);
			}
		}

		public virtual void Clear() {
			// Both the native list and the managed list are cleared.
			VALMENOImageDLL.ImageClearAnnotations(img.GetHandle());
			List.Clear();
		}


		public virtual bool Contains(Annotation value) {
			return(List.Contains(value));
		}

		public virtual int IndexOf(Annotation value) {
			return(List.IndexOf(value));
		}

		public virtual void Insert(int index, Annotation value) {
			// Insert, Remove and the setter rebuild the native list from the managed list, so
			// what is drawn matches the contents.
			List.Insert(index,value);
			if(value is AnnotationRect) {
				SyncNative();
			}
		}

		/// <summary>
		/// Clears the native list and re-adds every rectangle in managed order; for example,
		/// [rectA, text, rectB] gives native calls for rectA and then rectB.
		/// </summary>
		private void SyncNative() {
			VALMENOImageDLL.ImageClearAnnotations(img.GetHandle());
			foreach(Annotation a in List) {
				if(a is AnnotationRect) {
					VALMENOImageDLL.ImageAddAnnotationRect(img.GetHandle(), a.X,
						a.Y, ((AnnotationRect)a).Width, ((AnnotationRect)a).Height);
				}
			}
		}

		public virtual Annotation this[int index] {
			// The setter rebuilds every time, even when neither the old item nor the new one is a
			// rectangle.
			set { List[index] = value; SyncNative(); }
			get { return((Annotation) List[index]); }
		}

		public virtual void Remove(Annotation value) {
			List.Remove(value);
			if(value is AnnotationRect) {
				SyncNative();
			}
		}
		
		/// <summary>
		/// Wraps CollectionBase's enumerator so that Current comes back already cast to Annotation.
		/// </summary>
		public class Enumerator: IEnumerator {
			private IEnumerator wrapped;

			public Enumerator(AnnotationCollection collection) {
				this.wrapped = ((CollectionBase)collection).GetEnumerator();
			}

			public Annotation Current {
				get {
					return (Annotation)(wrapped.Current);
				}
			}

			object IEnumerator.Current {
				get {
					return (Annotation)(wrapped.Current);
				}
			}


			public bool MoveNext() {
				return wrapped.MoveNext();
			}

			public void Reset() {
				wrapped.Reset();
			}
		}

		public virtual Enumerator GetEnumerator() {
			return new Enumerator(this);
		}

	}


}
