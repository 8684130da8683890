using System;
using System.Xml.Serialization;

namespace PelnoBex.BaseServices.SchemaReader
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://schemas.microsoft.com/linqtosql/mapping/2007")]
    [System.Xml.Serialization.XmlRootAttribute(Namespace="http://schemas.microsoft.com/linqtosql/mapping/2007", IsNullable=false)]
    public class Database {
    private DatabaseTable[] tableField;

    private string nameField;
    
    [System.Xml.Serialization.XmlElementAttribute("Table")]
    public DatabaseTable[] Table {
        get {
            return this.tableField;
        }
        set {
            this.tableField = value;
        }
    }
    
    [System.Xml.Serialization.XmlAttributeAttribute()]
    public string Name {
        get {
            return this.nameField;
        }
        set {
            this.nameField = value;
        }
    }

        public DatabaseTable this[string FullTableName]
        {
            get
            {
                DatabaseTable tbl = null;

                if (Table != null)
                {
                    foreach (DatabaseTable table in Table)
                    {
                        if (table.Name != null && table.Name.ToLower() == FullTableName.ToLower())
                        {
                            tbl = table;
                        }
                    }
                }
                return tbl;
            }
        }
    }
}
