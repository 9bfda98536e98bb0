using System.CodeDom.Compiler;

namespace SEP
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")]
    public delegate void SendSuppliersMasterDataCompletedEventHandler(object sender, SendSuppliersMasterDataCompletedEventArgs e);
}
