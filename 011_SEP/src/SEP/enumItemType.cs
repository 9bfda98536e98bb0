using System;
using System.CodeDom.Compiler;

namespace SEP
{
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "http://www.tordara-group.com/")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")]
    public enum enumItemType
    {

        /// <remarks/>
        SRV = 2,

        /// <remarks/>
        AST = 1,

        /// <remarks/>
        GDS = 0,
    }
}
