// Stand-in for Visual Studio's automation objects: one RealProxy that answers the called members of the real EnvDTE interfaces by name.
using System;
using System.Collections.Generic;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Messaging;
using System.Runtime.Remoting.Proxies;

namespace VisualStudioHost
{
    /// <summary>
    /// One automation object. A property getter (get_Name) answers from Members, a setter stores
    /// there; a method answers from Methods. A member neither holds throws NotImplementedException
    /// with its name, so a call the stand-in does not know shows where it is made.
    /// </summary>
    public class Automation : RealProxy, IRemotingTypeInfo
    {
        private readonly Type[] m_Types;
        public readonly Dictionary<string, object> Members = new Dictionary<string, object>();
        public readonly Dictionary<string, Func<object[], object>> Methods = new Dictionary<string, Func<object[], object>>();

        public Automation(params Type[] types) : base(types[0])
        {
            m_Types = types;
        }

        /// <summary>
        /// The object callers see: it can be cast to each of the interfaces given.
        /// </summary>
        public object Object
        {
            get { return GetTransparentProxy(); }
        }

        public override IMessage Invoke(IMessage msg)
        {
            IMethodCallMessage call = (IMethodCallMessage)msg;
            string name = call.MethodName;
            object result = null;
            try
            {
                Func<object[], object> method;
                if (Methods.TryGetValue(name, out method))
                    result = method(call.Args);
                else if (name.StartsWith("get_") && Members.ContainsKey(name.Substring(4)))
                    result = Members[name.Substring(4)];
                else if (name.StartsWith("set_"))
                    Members[name.Substring(4)] = call.Args[0];
                else if (name == "GetType")
                    result = m_Types[0];
                else if (name == "Equals")
                    result = ReferenceEquals(Object, call.Args[0]);
                else if (name == "GetHashCode")
                    result = GetHashCode();
                else if (name == "ToString")
                    result = m_Types[0].FullName;
                else
                    throw new NotImplementedException(m_Types[0].Name + "." + name);
            }
            catch (Exception e)
            {
                return new ReturnMessage(e, call);
            }
            return new ReturnMessage(result, null, 0, call.LogicalCallContext, call);
        }

        public string TypeName
        {
            get { return m_Types[0].FullName; }
            set { }
        }

        public bool CanCastTo(Type fromType, object o)
        {
            foreach (Type t in m_Types)
            {
                if (fromType.IsAssignableFrom(t))
                    return true;
            }
            return fromType == typeof(object);
        }

        /// <summary>
        /// An automation collection: Count, Item(1-based index or name) and enumeration over items.
        /// </summary>
        public static Automation Collection(List<object> items, params Type[] types)
        {
            Automation c = new Automation(types);
            c.Methods["get_Count"] = a => items.Count;
            c.Methods["Item"] = a => FindItem(items, a[0]);
            c.Methods["GetEnumerator"] = a => items.GetEnumerator();
            return c;
        }

        private static object FindItem(List<object> items, object index)
        {
            if (index is int)
            {
                int i = (int)index;
                if (i < 1 || i > items.Count)
                    throw new ArgumentException("Index out of range: " + i);
                return items[i - 1];
            }
            foreach (object item in items)
            {
                if (Name(item) == index.ToString())
                    return item;
            }
            throw new ArgumentException("No item named " + index);
        }

        /// <summary>
        /// The Name member of an item of this stand-in.
        /// </summary>
        public static string Name(object item)
        {
            Automation a = (Automation)RemotingServices.GetRealProxy(item);
            object name;
            a.Members.TryGetValue("Name", out name);
            return (string)name;
        }
    }
}
