using System.ComponentModel;
using System.CodeDom.Compiler;

namespace ZenneBex
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")]
    public delegate void DummyFuncCompletedEventHandler(object sender, AsyncCompletedEventArgs e);
}
