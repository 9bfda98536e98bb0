/*
 * Adds a fixed width and height to an annotation and marks it as a rectangle; AnnotationCollection
 * sends these sizes to native code.
 */
namespace VALMENO.Image {
	public class AnnotationRect: Annotation {
		private int width;
		private int height;
		
		public AnnotationRect(int x, int y, int width, int height) : base (x, y) {
			this.type = AnnotationType.AnnotationRect;
			this.height = height;
			this.width = width;
		}

		public int Width {
			get {
				return this.width;
			}
		}

		public int Height {
			get {
				return this.height;
			}
		}
	
	}

}
