/*
 * Stores values in a dictionary keyed by DataElements.Field. Set adds a value only when the key is
 * absent, so the first value wins. Replace always stores the new value, and Get returns null for a
 * missing key. A stored null therefore looks the same as an absent one to callers. Enumeration
 * runs over the keys only.
 */
using System;
using System.Collections.Generic;

namespace Talnedor.Connect2T
{
    class MessageBase : DataElements
    {
        internal void Set(DataElements.Field name, object value)
        {
            try
            {
                // Set(X, 1) followed by Set(X, 2) leaves 1, because a later Set never overwrites.
                // Use Replace to change a value.
                if (!Dict.ContainsKey(name))
                    Dict[name] = value;
            }
            catch (Exception)
            {
                throw;
            }
        }

        internal void Replace(DataElements.Field name, object value)
        {
            try
            {
                if (Dict.ContainsKey(name))
                    Dict.Remove(name);

                Dict[name] = value;
            }
            catch (Exception)
            {
                throw;
            }
        }

        internal object Get(DataElements.Field name)
        {
            try
            {
                if (Dict.ContainsKey(name))
                    return Dict[name];

                return null;
            }
            catch
            {
                return null;
            }
        }

        internal void Remove(DataElements.Field name)
        {
            try
            {
                if (Dict.ContainsKey(name))
                    Dict.Remove(name);
            }
            catch (Exception)
            {
                throw;
            }
        }

        internal void Clear()
        {
            try
            {
                Dict.Clear();
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// The enumerator reads the live key collection. Adding or removing entries while
        /// enumerating makes the next MoveNext throw InvalidOperationException.
        /// </summary>
        internal IEnumerator<DataElements.Field> GetEnumerator()
        {
            return Dict.Keys.GetEnumerator();
        }

        internal int GetNumberOfElements()
        {
            return Dict.Count;
        }

        
        private Dictionary<DataElements.Field, object> Dict = new Dictionary<DataElements.Field, object>();
    }
}
