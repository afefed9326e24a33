using PCDLRN;
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Text;
namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Maps each OBTYPE to the Element subclass that reads and writes it. The map is built once by
    /// reflection over this assembly.
    /// </summary>
    public class ElementFactory
    {
        /// <summary>
        /// The lazy check below has no lock, so two threads calling at the same time can each build
        /// an instance.
        /// </summary>
        static ElementFactory elementFactory = null;
        /// <summary>
        /// It's a singleton design pattern. The function will always return the same instance.
        /// </summary>
        /// <returns></returns>
        public static ElementFactory getInstance()
        {
            if (elementFactory == null)
                elementFactory = new ElementFactory();
            return elementFactory;
        }
        private ElementFactory()
        {
            //cycle all the types present in this assembly to:
            //1) detect the ones deriving from the Element class
            //2) instantiate an object of the type identified
            //3) detect the command types supported calling the SupportedCommandTypes property
            //4) borrow OBTYPE / Type combinations
            Assembly theAssembly = Assembly.GetAssembly(GetType());
            // Scans every type in this assembly, so a new Element subclass is registered just by
            // declaring SupportedCommandTypes. No list has to be edited.
            Type[] allTypes = theAssembly.GetTypes();
            for (int j = 0; j != allTypes.Length; ++j)
            {
                Type aType = allTypes[j];
                if (aType.IsClass && aType.IsPublic)
                {
                    try
                    {
                        // Only classes that declare SupportedCommandTypes themselves are
                        // instantiated. A subclass that only inherits it is skipped, so the same
                        // OBTYPE list is not registered twice.
                        if (isElement(aType) && hasSupportCommandTypeProperty(aType))
                        {
                            BindingFlags bf = BindingFlags.DeclaredOnly | BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic;
                            // Needs a parameterless constructor, public or not. A class without
                            // one throws here and the catch below skips it.
                            object o = aType.InvokeMember(null, bf | BindingFlags.CreateInstance, null, null, null);
                            object x = aType.InvokeMember("SupportedCommandTypes", bf | BindingFlags.GetProperty, null, o, null);


                            //just those who provide some response should be taken into account
                            if (x != null)
                            {
                                List<OBTYPE> cmdTypeCollection = x as List<OBTYPE>;
                                if (cmdTypeCollection != null)
                                {
                                    foreach (OBTYPE cmdType in cmdTypeCollection)
                                    {
                                        // Dictionary.Add throws on a duplicate OBTYPE. The catch
                                        // then skips the rest of that class's types, so each
                                        // OBTYPE must belong to exactly one class.
                                        dict.Add(cmdType, aType);
                                    }
                                }
                            }

                        }
                    }
                    catch (Exception)
                    {
                        //instantiate error in InvokeMember
                    }
                }
            }
        }

        /// <summary>
        /// Function to detect if a type is deriving from the type Element.
        /// </summary>
        /// <param name="type">Type to be tested</param>
        /// <returns>True if the type tested is derived from Element.</returns>
        private bool isElement(Type type)
        {
            // Walks the BaseType chain, so indirect subclasses count too (for example ClampValue
            // through ParameterChange). Element itself is never matched.
            try
            {
                Type currentBaseType = type.BaseType;
                while (currentBaseType != null)
                {
                    if (currentBaseType == typeof(Element)) return true;
                    currentBaseType = currentBaseType.BaseType;
                }
            }
            catch (Exception)
            {

                return false;
            }
            return false;
        }

        /// <summary>
        /// Function to detect if a type is having a property SupportedCommandTypes,
        /// so a unique property of the derived class respect the Element class (for
        /// which the SupportedCommandTypes returns null).
        /// </summary>
        /// <param name="type">Type to be tested</param>
        /// <returns>True if the type tested defines SupportedCommandTypes.</returns>
        private bool hasSupportCommandTypeProperty(Type type)
        {
            PropertyInfo info = type.GetProperty("SupportedCommandTypes");
            // The DeclaringType check keeps out classes that only inherit the property. Two
            // declarations of the same name in one hierarchy would make GetProperty throw
            // AmbiguousMatchException.
            return info != null && info.DeclaringType == type;
        }

        private Dictionary<OBTYPE, Type> dict = new Dictionary<OBTYPE, Type>();

        /// <summary>
        /// Returns null for an OBTYPE no class registered (KeyNotFoundException is swallowed), so
        /// callers must check for null. Each call gives a new instance.
        /// </summary>
        public Element createElement(OBTYPE cmdType)
        {
            try
            {
                //for one specified OBTYPE there is always an unique class derived
                //by the base class Element
                return Activator.CreateInstance(dict[cmdType]) as Element;
            }
            catch (Exception)
            {

                return null;
            }

        }

        /// <summary>
        /// This function will save in a text file the type of derivations between
        /// the different elements derived from Element base class.
        /// Function not used in the library, it was useful only at the very initial
        /// stages of the development of the library.
        /// </summary>
        /// <param name="fileName">File name where you want to save the information.</param>
        /// <returns>True if it succeds.</returns>
        private bool saveTypeHierarchy(string fileName)
        {
            Assembly theAssembly = Assembly.GetAssembly(GetType());
            Type[] allTypes = theAssembly.GetTypes();
            List<string> typeHierarchy = new List<string>();
            for (int j = 0; j != allTypes.Length; ++j)
            {
                Type aType = allTypes[j];
                if (aType.IsClass && aType.IsPublic)
                {
                    // The 5000 is only the starting capacity; the builder grows past it.
                    StringBuilder sb = new StringBuilder(aType.Name, 5000);
                    for (Type currentType = aType.BaseType; currentType != null; currentType = currentType.BaseType)
                    {
                        sb.Append("-" + currentType.Name);
                        if (currentType == typeof(Element)) break;
                    }
                    // Reverses the chain so each line reads from the root down. For example
                    // "Move-Element" becomes "Element-Move".
                    string[] s = sb.ToString().Split(new char[] { '-' });
                    Array.Reverse(s);
                    typeHierarchy.Add(string.Join("-", s));
                }
            }
            typeHierarchy.Sort();
            StreamWriter sw = new StreamWriter(fileName);
            try
            {
                foreach (string s in typeHierarchy)
                {
                    sw.WriteLine(s);
                }
                return true;
            }
            catch (Exception)
            {
                return false;
            }
            finally
            {
                sw.Close();
            }
        }
    }
}
