using System;
using System.CodeDom.Compiler;

namespace SEP
{
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "http://www.tordara-group.com/")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")]
    public enum DocumentType
    {

        /// <remarks/>
        Invoice = 1,

        /// <remarks/>
        Unspecified = 0,
    }
}
