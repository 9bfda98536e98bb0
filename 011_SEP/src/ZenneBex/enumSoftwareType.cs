using System;
using System.CodeDom.Compiler;

namespace ZenneBex
{
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "http://www.talsatro.com/TalsatroSoftwareServer")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")]
    public enum enumSoftwareType
    {

        /// <remarks/>
        Jallavio_Light = 1,

        /// <remarks/>
        Jallavio = 0,
    }
}
