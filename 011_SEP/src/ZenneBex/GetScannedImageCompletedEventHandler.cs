using System.CodeDom.Compiler;

namespace ZenneBex
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")]
    public delegate void GetScannedImageCompletedEventHandler(object sender, GetScannedImageCompletedEventArgs e);
}
