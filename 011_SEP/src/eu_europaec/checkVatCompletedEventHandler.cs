using System.CodeDom.Compiler;

namespace eu_europaec
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")]
    public delegate void checkVatCompletedEventHandler(object sender, checkVatCompletedEventArgs e);
}
