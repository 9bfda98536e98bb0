/*
 * Stores an annotation's position, set once by the constructor and read-only after; subclasses
 * record their kind in the protected type field.
 */
namespace VALMENO.Image {
	public class Annotation {
		protected enum AnnotationType {
			AnnotationUnknown = 0,
			AnnotationRect = 1,
			AnnotationText = 2
		}
		protected AnnotationType type = AnnotationType.AnnotationUnknown;

		private int x = 0;
		private int y = 0;
	
		public Annotation(int x, int y) {
			this.x = x; 
			this.y = y;
		}

		public int X {
			get {
				return x;
			}
		}
		public int Y {
			get {
				return y;
			}
		}
	}
}
