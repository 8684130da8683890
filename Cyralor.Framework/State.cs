/*
 * Keeps one Hashtable per ASP.NET session and stores values under keys of the form "class.key".
 * Callers can pass the class and key explicitly. The shorter overloads can also infer them from
 * the call stack: the class is the type of the method that called set or get. The key is that
 * method's name, or the property name when the caller is a property accessor. NoInlining on these
 * paths keeps the stack depth fixed, so frame counting finds the right caller.
 */
using System.Web;
using System.Diagnostics;
using System.Reflection;
using System.Collections;
using System.Runtime.CompilerServices;

namespace Cyralor.Framework
{
    /**
     * Simple hashtable-based session state persistence.
     * 
     * Usage:
     *     * State.set(key, value);
     *     * value = State.get(key);
     * 
     * Or with reflection functionallity:
     *     public int @Count {
     *        set { State.set(value); }
     *        get { return (int) State.get(); }
     *     }
     */

    public class State
    {
        /// <summary>
        /// The session slot name is this type's full name, so the store cannot clash with other
        /// session keys unless they use the same name.
        /// </summary>
        static string SessionID = typeof(State).FullName;
        Hashtable content;

        /// <summary>
        /// Created lazily on first use in each session and then reused, so every get and set in a
        /// session shares one table.
        /// </summary>
        static State Current
        {
            get 
            {
                State current = (State) HttpContext.Current.Session[SessionID];

                if (current == null) {
                    current = new State();
                    HttpContext.Current.Session[SessionID] = current;
                }

                return current;
            }
        }

        private State()
        {
            content = new Hashtable();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string GetCurrentClass()
        {
            // Skipping two frames passes over this helper and the State.set or State.get overload
            // that called it. Frame 0 is then the caller's method.
            StackTrace st = new StackTrace(2);
            MethodBase mb = st.GetFrame(0).GetMethod();

            return mb.DeclaringType.FullName;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string GetCurrentKey()
        {
            StackTrace st = new StackTrace(2);
            MethodBase mb = st.GetFrame(0).GetMethod();


            if (mb.IsSpecialName) {
                // Property accessors compile to methods named get_Name or set_Name. Dropping the
                // first four characters leaves the property name, so a setter and getter for Count
                // share the key "Count".
                return mb.Name.Substring(4); // ugly
            } else {
                return mb.Name;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void set(object value)
        {    
            set(GetCurrentClass(), GetCurrentKey(), value);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static object get()
        {
            return get(GetCurrentClass(), GetCurrentKey());    
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void set(string key, object value)
        {
            set(GetCurrentClass(), key, value);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static object get(string key)
        {
            return get(GetCurrentClass(), key);    
        }

        public static void set(string @class, string key, object value)
        {
            // For example, class "Shop.Cart" and key "Count" are stored under "Shop.Cart.Count".
            // Setting the same key again replaces the earlier value.
            State.Current.content[@class + "." + key] = value;
        }

        public static object get(string @class, string key)
        {
            return State.Current.content[@class + "." + key];    
        }
    }
}
