namespace LanreFen.BlueFire.Core.Extensions
{
    public static class ObjectExtensions
    {
        /// <summary>
        /// Null check usable in fluent form (item.IsNull()).
        /// </summary>
        public static bool IsNull(this object obj) => obj == null;
    }
}
