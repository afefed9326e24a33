/*
 * Models Loaded and Unloaded as a class-based enumeration with the integer codes 0 and 1. Two
 * shared instances are exposed, and Set overwrites Value by casting a member of the other States
 * enum to int. Equality, hashing and both operator pairs compare only Value, so instances and enum
 * members can be compared directly.
 */
using Cannoli.Interfaces.Enums;

namespace Cannoli.v5_0.Interfaces.Enums
{
	public class States
	{
		/* Implementation of an enumeration of the states of being 'Loaded'
		 * or 'Unloaded' for certain Cannoli implementors.
		 */

		//
		// Values
		//

		internal const string LoadedStringValue = "Loaded";

		internal const string UnloadedStringValue = "Unloaded";

		internal const int LoadedValue = 0;

		internal const int UnloadedValue = 1;

		//
		// Properties
		//

		public int Value { get; private set; }

		//
		// Methods
		//

		public override string ToString()
		{
			switch (Value)
			{
				case LoadedValue:
					return LoadedStringValue;
				default:
					// Any value other than 0, including one stored by Set, prints as Unloaded.
					return UnloadedStringValue;
			}
		}

		//
		// Constructor
		//

		protected States(int i_Value)
		{
			Value = i_Value;
		}

		//
		// Operators
		//

		public void Set(Cannoli.Interfaces.Enums.States i_State)
		{
			Value = (int)i_State;
		}

		public static bool operator !=(States i_Lhs, States i_Rhs)
		{
			// With the null-conditional access, two nulls compare equal, while null against an
			// instance compares unequal.
			return i_Lhs?.Value != i_Rhs?.Value;
		}

		public static bool operator ==(States i_Lhs, States i_Rhs)
		{
			return !(i_Lhs != i_Rhs);
		}

		public static bool operator !=(States i_Lhs, Cannoli.Interfaces.Enums.States i_Rhs)
		{
			// Matches when the enum member's underlying integer equals Value.
			return i_Lhs?.Value != (int)i_Rhs;
		}

		public static bool operator ==(States i_Lhs, Cannoli.Interfaces.Enums.States i_Rhs)
		{
			return !(i_Lhs != i_Rhs);
		}

		// Interface overrides

		protected bool Equals(States i_Other)
		{
			return Value == i_Other.Value;
		}

		public override bool Equals(object i_Obj)
		{
			if (i_Obj == null) return false;
			if (ReferenceEquals(this, i_Obj)) return true;
			// Requires identical runtime types, so an instance of a derived type never equals a
			// base instance.
			if (i_Obj.GetType() != GetType()) return false;
			return Equals((States)i_Obj);
		}

		public override int GetHashCode()
		{
			return Value;
		}

		public static readonly States Loaded = new States(LoadedValue);
		public static readonly States Unloaded = new States(UnloadedValue);
	}
}
