/*
 * Stores a message's fields in a dictionary keyed by Field, holding the values as object so
 * callers cast when they read. Set keeps the first value stored for a key and ignores later ones,
 * while Replace overwrites. Get returns null for an absent key, so a stored null and a missing
 * field look the same.
 */
using System;
using System.Collections.Generic;

namespace Belrirex.Connect2T
{
	internal class MessageBase : DataElements
	{
		private Dictionary<Field, object> Dict = new Dictionary<Field, object>();

		internal void Set(Field name, object value)
		{
			try
			{
				if (!Dict.ContainsKey(name))
				{
					Dict[name] = value;
				}
			}
			catch (Exception)
			{
				throw;
			}
		}
		internal void Replace(Field name, object value)
		{
			try
			{
				if (Dict.ContainsKey(name))
				{
					Dict.Remove(name);
				}
				Dict[name] = value;
			}
			catch (Exception)
			{
				throw;
			}
		}
		internal object Get(Field name)
		{
			try
			{
				if (Dict.ContainsKey(name))
				{
					return Dict[name];
				}
				return null;
			}
			catch
			{
				return null;
			}
		}
		internal void Remove(Field name)
		{
			try
			{
				if (Dict.ContainsKey(name))
				{
					Dict.Remove(name);
				}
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
		/// Dictionary enumeration order is not defined, so the keys need not come back in insertion
		/// order or Field order.
		/// </summary>
		internal IEnumerator<Field> GetEnumerator()
		{
			return Dict.Keys.GetEnumerator();
		}
		internal int GetNumberOfElements()
		{
			return Dict.Count;
		}
	}
}
