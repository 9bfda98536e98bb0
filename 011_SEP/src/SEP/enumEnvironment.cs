using System;
using System.CodeDom.Compiler;

namespace SEP
{
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "http://www.tordara-group.com/")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")]
    public enum enumEnvironment
    {
        /// <remarks/>
        Credit = 3,

        /// <remarks/>
        Purchase = 2,

        /// <remarks/>
        Sales = 1,
        
        /// <remarks/>
        Undefined = 0,
    }
}
