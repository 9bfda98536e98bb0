/*
 * A scrollable WinForms control that draws a VALMENOImage into a child panel by calling native
 * ImageDraw on the panel's device context. After each paint the panel is sized to the drawn image,
 * and AutoScroll on the control turns that size into scroll range. Assigning Image links the image
 * back to this viewer, so image operations that call UpdateViewer repaint it. Setting Stretch,
 * FitToWidth or FitToHeight true clears the other two; when all three are false, ZoomFactor sets
 * the drawn size.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

namespace VALMENO.Image {

	public class VALMENOImageViewer : System.Windows.Forms.UserControl {
		private System.Windows.Forms.Panel panel1;
		private VALMENOImage image = null;
		private float zoomFactor = 1.0f;
		private bool stretch = false;
		private bool showAnnotations = false;
		private bool smooth = false;
		private bool fitToWidth = true;
		private bool fitToHeight = false;

		private System.ComponentModel.IContainer components = null;
		
		public VALMENOImageViewer() {
			InitializeComponent();
		}

		protected override void Dispose(bool disposing) {
			if (disposing) {
				if (components != null) components.Dispose();
			}
			base.Dispose(disposing);
		}
		
		#region Component Designer generated code
		private void InitializeComponent() {
			this.panel1 = new System.Windows.Forms.Panel();
			this.SuspendLayout();
			// 
			// panel1
			// 

			this.panel1.Location = new System.Drawing.Point(0, 0);
			this.panel1.Name = "panel1";
			this.panel1.Size = new System.Drawing.Size(10, 10);
			this.panel1.TabIndex = 0;
			this.panel1.Paint += new System.Windows.Forms.PaintEventHandler(this.panel1_Paint);
			this.panel1.MouseDown += new System.Windows.Forms.MouseEventHandler(this.panel1_MouseDown);
			// 
			// VALMENOImageViewer
			// 
			this.AutoScroll = true;
			this.BackColor = System.Drawing.Color.White;
			this.Controls.Add(this.panel1);
			this.Name = "VALMENOImageViewer";
			this.Size = new System.Drawing.Size(335, 269);
			this.Paint += new System.Windows.Forms.PaintEventHandler(this.VALMENOImageViewer_Paint);
			this.SizeChanged += new System.EventHandler(this.VALMENOImageViewer_SizeChanged);
			this.ResumeLayout(false);

		}
		#endregion	

		public VALMENOImage Image {
			get {
				return image;
			}
			set {
				// An image can feed only one viewer at a time; assigning it again to the same
				// viewer is allowed.
				if(value != null && value.viewerControl != null && value.viewerControl != this) {
					throw new VALMENOImageException("The image allrady assigned to another viewer control");
				}
				image = value;
				if(image != null) image.viewerControl = this;
				this.Refresh();
			}
		}

		public float ZoomFactor {
			get {
				return zoomFactor;
			}
			set {
				if (zoomFactor != value) {
					zoomFactor = value;
					this.Refresh();
				}
			}
		}

		public bool ShowAnnotations {
			get {
				return showAnnotations;
			}
			set {
				if (showAnnotations != value) {
					showAnnotations = value;	
					this.Refresh();
				}
			}
		}

		public bool FitToWidth {
			get {
				return fitToWidth;
			}
			set {
				if(fitToWidth != value) {
					fitToWidth = value;
					// Turning a mode on clears the other two, but turning it off leaves them
					// unchanged, so all three can end up false.
					if(fitToWidth) {
						fitToHeight = false;
						stretch = false;
					}
					this.Refresh();
				}
			}
		}

		public bool FitToHeight {
			get {
				return fitToHeight;
			}
			set {
				if(fitToHeight != value) {
					fitToHeight = value;
					if(fitToHeight) {
						fitToWidth = false;
						stretch = false;
					}
					this.Refresh();
				}
			}
		}
		public bool Stretch {
			get {
				return stretch;
			}
			set {
				if(stretch != value) {
					stretch = value;
					if(stretch) {
						fitToHeight = false;
						fitToWidth = false;
					}
					this.Refresh();
				}
			}
		}

		public bool Smooth {
			get {
				return smooth;
			}
			set {
				if(smooth != value) {
					smooth = value;
					this.Refresh();
				}
			}
		}

		private void VALMENOImageViewer_Paint(object sender, System.Windows.Forms.PaintEventArgs e) {
		}

		private void panel1_Paint(object sender, System.Windows.Forms.PaintEventArgs e) {
			if(image != null) {
				if (this.Stretch) {
					// Stretch draws at the control's Width and Height whatever the image size.
					VALMENOImageDLL.ImageDraw(image.GetHandle(), e.Graphics.GetHdc(), 0, 0, 
						this.Width, this.Height, this.Stretch, this.Smooth, this.showAnnotations);
				} else {
					if(this.FitToWidth) {
						// Fitting overwrites zoomFactor without Refresh, so ZoomFactor then
						// reports the fitted value; for example, a control 335 wide and an image
						// 670 wide give 0.5, and the image is drawn at half its height.
						this.zoomFactor = (float)this.Width / (float)image.Width;
						VALMENOImageDLL.ImageDraw(image.GetHandle(), e.Graphics.GetHdc(), 0, 0,
							(int)(image.Width * zoomFactor), (int)(image.Height * zoomFactor), this.Stretch, this.Smooth, this.showAnnotations);
					} else {
						if(this.FitToHeight) {
							this.zoomFactor = (float)this.Height / (float)image.Height;
							VALMENOImageDLL.ImageDraw(image.GetHandle(), e.Graphics.GetHdc(), 0, 0,
								(int)(image.Width * zoomFactor), (int)(image.Height * zoomFactor), this.Stretch, this.Smooth, this.showAnnotations);
						} else {
						
							// Exact float comparison: only a zoomFactor of exactly 1 takes the -1,
							// -1 call.
							if(zoomFactor == 1) {
								VALMENOImageDLL.ImageDraw(image.GetHandle(), e.Graphics.GetHdc(), 0, 0,
									-1, -1, this.Stretch, this.Smooth, this.showAnnotations);
							} else {
								VALMENOImageDLL.ImageDraw(image.GetHandle(), e.Graphics.GetHdc(), 0, 0,
									(int)(image.Width * zoomFactor), (int)(image.Height * zoomFactor), this.Stretch, this.Smooth, this.showAnnotations);
							}
						}
					}
				}
				// Each branch took the HDC with GetHdc, and it has to be released before the
				// Graphics is used again.
				e.Graphics.ReleaseHdc();
				// The panel takes the drawn size, which sets the scroll range.
				panel1.Width = this.Stretch ? this.Width : (int)(image.Width * zoomFactor);
				panel1.Height = this.Stretch ? this.Height : (int)(image.Height * zoomFactor);
			} else {
				// clear up
				panel1.Width = 1;
				panel1.Height = 1;
			}
		}

		private void VALMENOImageViewer_SizeChanged(object sender, System.EventArgs e) {
			// The fit modes depend on the control's size, so a resize repaints and recomputes the
			// zoom.
			this.Refresh();
		}

		private void panel1_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e) {
			// Re-raises clicks on the panel as the viewer's own MouseDown, passing along the
			// panel's event args.
			this.OnMouseDown(e);
		}

	}
}
