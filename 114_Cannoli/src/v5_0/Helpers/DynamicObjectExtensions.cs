/*
 * Reads a member by its runtime name from a DynamicObject through the C# runtime binder. Each call
 * builds a fresh GetMember call site bound to the object's type and invokes its target, so the
 * object's own member lookup decides the result.
 */
using System.Dynamic;
using System.Runtime.CompilerServices;
using Microsoft.CSharp.RuntimeBinder;

namespace Cannoli.v5_0.Helpers
{
	public static class DynamicObjectExtensions
	{
		public static object GetDynamicMember(this DynamicObject i_Obj, string i_MemberName)
		{
			var callSite = CallSite<System.Func<CallSite, object, object>>.Create(
				Binder.GetMember(CSharpBinderFlags.None, i_MemberName, i_Obj.GetType(),
				new CSharpArgumentInfo[] { CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.None, null) }));

			return callSite.Target(callSite, i_Obj);
		}

		public static T GetDynamicMember<T>(this DynamicObject i_Obj, string i_MemberName)
		{
			var callSite = CallSite<System.Func<CallSite, object, object>>.Create(
				Binder.GetMember(CSharpBinderFlags.None, i_MemberName, i_Obj.GetType(),
				new CSharpArgumentInfo[] { CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.None, null) }));

			// The cast throws if the returned value is not a T.
			return (T)callSite.Target(callSite, i_Obj);
		}
	}
}
