using System;

namespace PelnoBex.BaseServices.SchemaReader
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://schemas.microsoft.com/linqtosql/mapping/2007")]
    public class DatabaseTable {
    private DatabaseTableType[] typeField;

    private string nameField;

    private string memberField;

        [System.Xml.Serialization.XmlElementAttribute("Type")]
        public DatabaseTableType[] Type
        {
            get
            {
                return this.typeField;
            }
            set
            {
                this.typeField = value;
            }
        }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Name
        {
            get
            {
                return this.nameField;
            }
            set
            {
                this.nameField = value;
            }
        }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Member
        {
            get
            {
                return this.memberField;
            }
            set
            {
                this.memberField = value;
            }
        }

        public string DatabaseTypeName
        {
            get
            {
                string TypeName = "";

                if (Type != null && Type.Length > 0)
                {
                    TypeName = Type[0].Name;
                }

                return TypeName;
            }
        }

        public DatabaseTableTypeColumn GetColumn(string ColumnName)
        {
            DatabaseTableTypeColumn objCol = null;

            if (Type != null && Type.Length > 0 && Type[0].Column != null)
            {
                foreach (DatabaseTableTypeColumn objColumn in Type[0].Column)
                {
                    if (objColumn.Name != null && objColumn.Name.ToLower() == ColumnName.ToLower())
                    {
                        objCol = objColumn;
                    }
                }
            }

            return objCol;
        }
    }
}
