/*
 * A window holding one scrolling picture box, built by the designer-generated setup.
 */
using System.Windows.Forms;

namespace PMultiViewer
{
    public partial class Form1 : Form
    {
        public Form1()
        {
            // Creates the picture box and adds it to Controls before the form is shown.
            InitializeComponent();
        }
    }
}
