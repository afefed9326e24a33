using System.Dynamic;
using System.Runtime.CompilerServices;
using Microsoft.CSharp.RuntimeBinder;

namespace Cannoli.Helpers
{
	/// <summary>
	/// Extension methods to work with dynamics that aren't supported in System.Dynamic
	/// </summary>
	public static class DynamicObjectExtensions
	{
        /// <summary>
		/// Get a dynamic member with the specified binder from a DynamicObject
		/// </summary>
		/// <remarks>
		/// If you declare a class such as class dynamoDVC : DynamicObject , DynamicObject will throw an exception when you try to access dynamic members
		/// fObject.GetType().InvokeMember returns "object" , unless the binder is a strongly typed one
		/// </remarks>
        [System.Obsolete("Use v5_0.Helpers.DynamicObjectExtensions", true)]
        public static object GetDynamicMember(this DynamicObject obj, string memberName)
		{
			var callsite = CallSite<System.Func<CallSite, object, object>>.Create(Microsoft.CSharp.RuntimeBinder.Binder.GetMember(Microsoft.CSharp.RuntimeBinder.CSharpBinderFlags.None, memberName,obj.GetType(),new [] {CSharpArgumentInfo.Create(Microsoft.CSharp.RuntimeBinder.CSharpArgumentInfoFlags.None,null)}));
			return callsite.Target(callsite,obj);
		}

        /// <summary>
		/// Get a dynamic member with the specified binder from a DynamicObject
		/// </summary>
		/// <remarks>
		/// If you declare a class such as class dynamoDVC : DynamicObject , DynamicObject will throw an exception when you try to access dynamic members
		/// fObject.GetType().InvokeMember returns "object" , unless the binder is a strongly typed one
		/// </remarks>
        [System.Obsolete("Use v5_0.Helpers.DynamicObjectExtensions", true)]
		public static T GetDynamicMember<T>(this DynamicObject obj, string memberName)
		{
			var callsite =  CallSite<System.Func<CallSite, object, object>>.Create(Microsoft.CSharp.RuntimeBinder.Binder.GetMember(Microsoft.CSharp.RuntimeBinder.CSharpBinderFlags.None, memberName, obj.GetType(), new[] { CSharpArgumentInfo.Create(Microsoft.CSharp.RuntimeBinder.CSharpArgumentInfoFlags.None, null) }));
			return (T)callsite.Target(callsite, obj);
		}
	}
}
