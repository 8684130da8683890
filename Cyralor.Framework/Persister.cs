/*
 * Copies each instance field marked with PersistAttribute into the session-backed State store, and
 * back again. The copy runs over the object's whole type chain. SaveState and LoadState build the
 * same keys, so a field saved in one request can be restored into a new instance in a later one.
 * Both need a current HTTP session, because State reads HttpContext.Current.Session.
 */
using System;
using System.Web;
using System.Reflection;

namespace Cyralor.Framework
{
    public class Persister
    {
        public static void SaveState(object obj) 
        {
            Type objType = obj.GetType();
            // The key prefix is the runtime type's full name, not the type that declares the
            // field. Fields of the same name at different levels of the hierarchy therefore map to
            // one key.
            string @class = obj.GetType().FullName;

            // Walks from the runtime type up to object and stops when BaseType returns null. This
            // reaches private fields declared on base types, which GetFields on the derived type
            // alone does not return.
            while (objType != null) 
            {        
                foreach (FieldInfo info in    objType.GetFields(
                    BindingFlags.NonPublic |
                    BindingFlags.Public |
                    BindingFlags.Instance
                )) {        
                    PersistAttribute[] attr = (PersistAttribute[])info.GetCustomAttributes(
                        typeof(PersistAttribute),
                        true
                    );

                    if (attr.Length > 0) {        
                        State.set(@class, info.Name, info.GetValue(obj));
                    }        
                }
                
                objType = objType.BaseType;
            }    
        }



        public static void LoadState(object obj) 
        {
            Type objType = obj.GetType();
            string @class = obj.GetType().FullName;

            while (objType != null) 
            {        
                foreach (FieldInfo info in objType.GetFields(
                    BindingFlags.NonPublic |
                    BindingFlags.Public |
                    BindingFlags.Instance
                )) 
                {        
                    PersistAttribute[] attr = (PersistAttribute[])info.GetCustomAttributes(
                        typeof(PersistAttribute),
                        true
                    );

                    if (attr.Length > 0) {        
                        // A field with no saved entry receives null, because the Hashtable indexer
                        // returns null for a missing key.
                        info.SetValue(obj, State.get(@class, info.Name));
                    }        
                }
                
                objType = objType.BaseType;
            }    
        }    
    }
}
