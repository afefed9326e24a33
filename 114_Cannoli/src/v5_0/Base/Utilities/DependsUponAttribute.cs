/*
 * Lets view model members declare, through repeated attributes, the properties they depend on, and
 * keeps those members current when the properties change. Single-segment names are inverted into
 * three per-type caches, for dependent properties, plain methods and CanExecute_ methods.
 * MapDependencies builds these caches once under a lock, and RaisePropertyChanged reads them when
 * an instance reports a change. Dotted or indexed paths are instead bound from a new
 * DependencyObject created through the dispatcher helper, so WPF watches each path and a shared
 * dependency property callback raises the dependents. RaisePropertyChanged has no effect on a type
 * until MapDependencies has run for it.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows;
using System.Windows.Data;

using Cannoli.v5_0.Helpers;
using Cannoli.v5_0.Interfaces.ViewModels;

using IoC = Cannoli.IoC;

namespace Cannoli.v5_0.Base.Utilities
{
    [AttributeUsage(AttributeTargets.Property | AttributeTargets.Method, AllowMultiple = true  )]
    public class DependsUponAttribute : Attribute
    {
	    /// <summary>
	    /// Resolved once in the static constructor and used to build the binding object through
	    /// that helper's Invoke.
	    /// </summary>
	    private static readonly Interfaces.IDispatcherHelper _dispatcher;

        /// <summary>
        /// Methods whose names start with this prefix are treated as command can-execute checks
        /// rather than as methods to run.
        /// </summary>
        public const string                                                                         CanExecutePrefix = "CanExecute_";
        /// <summary>
        /// Per type, maps a changed property name to the properties that declared a single-name
        /// dependency on it.
        /// </summary>
        private static readonly ConcurrentDictionary<Type, IDictionary<string, List<string>>>       _propertyMap     = new ConcurrentDictionary<Type, IDictionary<string, List<string>>>();
        /// <summary>
        /// Same shape, for public methods not starting with the prefix; these are invoked with no
        /// arguments when the name changes.
        /// </summary>
        private static readonly ConcurrentDictionary<Type, IDictionary<string, List<string>>>       _methodMap       = new ConcurrentDictionary<Type, IDictionary<string, List<string>>>();
        /// <summary>
        /// Same shape, for methods starting with the prefix; their full names, prefix included, are
        /// passed to RaiseCanExecuteChangedEvent.
        /// </summary>
        private static readonly ConcurrentDictionary<Type, IDictionary<string, List<string>>>       _commandMap      = new ConcurrentDictionary<Type, IDictionary<string, List<string>>>();
        /// <summary>
        /// Guards the first build of the three maps and each dependency property registration.
        /// </summary>
        private static readonly object                                                              _mapLocker       = new object();
        /// <summary>
        /// One registered dependency property per (type, path, is-method) key, shared by every
        /// instance of that type.
        /// </summary>
        private static readonly ConcurrentDictionary<Tuple<Type, string, bool>, DependencyProperty> _notifyProps     = new ConcurrentDictionary<Tuple<Type, string, bool>, DependencyProperty>();
	    /// <summary>
	    /// Appended to registered names so that no two registrations collide; it is only changed
	    /// under the lock.
	    /// </summary>
	    private static int _depPropMoniker = 0;

        public string DependencyName { get; private set; }

        /// <summary>
        /// True for a path with a '.' or '[' in it; such paths are watched through bindings rather
        /// than through the cached maps.
        /// </summary>
        public bool HasComplexDependencies { get; private set; }

        /// <summary>
        /// Defaults to the opposite of HasComplexDependencies; when true, mapping throws unless a
        /// public property carries this name, ignoring any text from the first '[' onward.
        /// </summary>
        public bool VerifyStaticExistence { get; set; }

	    static DependsUponAttribute()
	    {
		    try
		    {
			    // Any exception from resolving the helper, for example a container with no such
			    // registration, falls back to a helper with a dummy logger.
			    _dispatcher = IoC.Current.Container.GetInstance<Interfaces.IDispatcherHelper>();
		    }
		    catch
		    {
			    _dispatcher = new DispatcherHelper( new Logging.DummyLogger() );
		    }
	    }

		public DependsUponAttribute( string i_PropertyName )
        {
            // Null, empty or whitespace-only names are rejected.
            if( string.IsNullOrWhiteSpace( i_PropertyName ) )
            {
                throw new ArgumentNullException( "PropertyName" );
            }

            DependencyName = i_PropertyName;
	        // 'Address.City' splits into two parts, and 'Items[0]' into 'Items' and '0]', so both
	        // are complex; 'Name' stays one part and is simple.
	        var parts = i_PropertyName.Split( new [] { '.', '[' } ).ToList();
	        HasComplexDependencies = parts.Count >= 2;
            VerifyStaticExistence = !HasComplexDependencies;
        }

        /// <summary>
        /// Fills the caches for the instance's runtime type if they are missing, binds each complex
        /// path, checks that single names exist, and returns the object that carries the bindings.
        /// </summary>
        public static DependencyObject MapDependencies<T>( T i_Instance ) where T : class, ISupportDependsUpon
        {
            var type = i_Instance.GetType();

            // The map build runs under one lock, released before the dispatcher call so that no
            // thread holds it while waiting on the UI thread; each dependency property
            // registration takes it on its own.
            lock( _mapLocker )
            {
                // The check and the adds both run under the lock, so a type's three maps are built
                // together once.
                if( !_propertyMap.ContainsKey( type ) )
                {
                    _propertyMap.TryAdd( type, MapDependencies( () => type.GetProperties( BindingFlags.Instance | BindingFlags.Public | BindingFlags.FlattenHierarchy ) ) );
                    _methodMap.TryAdd( type, MapDependencies( () => type.GetMethods( BindingFlags.Instance | BindingFlags.Public | BindingFlags.FlattenHierarchy ).Where( i_Method => !i_Method.Name.StartsWith( CanExecutePrefix ) ) ) );
                    _commandMap.TryAdd( type, MapDependencies( () => type.GetMethods( BindingFlags.Instance | BindingFlags.Public | BindingFlags.FlattenHierarchy ).Where( i_Method => i_Method.Name.StartsWith( CanExecutePrefix ) ) ) );
                }
            }

            {

                // Complex paths are not cached: they are recomputed on every call, and each
                // instance gets its own bindings.
                var treeMap = MapDependencies( () => type.GetProperties( BindingFlags.Instance | BindingFlags.Public | BindingFlags.FlattenHierarchy ), true );
                DependencyObject dependencyObject = null;
	            // dependencyObject is assigned inside the delegate, so the value returned below
	            // relies on Invoke having run it before it returns.
	            _dispatcher.Invoke( () =>
	            {
		            dependencyObject = new DependencyObject();
		            // Key is the watched path and value the members depending on it; e.g.
		            // {'Address.City': ['CityLabel']} binds Address.City on the instance, so a
		            // change there raises CityLabel.
		            foreach( var pair in treeMap.Where( i_P => i_P.Value != null && i_P.Value.Count > 0 ) )
		            {
			            var propPath = new PropertyPath( pair.Key );

			            // Each path gets one dependency property per type, whose callback finds
			            // the instance through the binding source. Nested type names have
			            // '+' replaced with '.', so the result is a name like
			            // "Ns.Outer.Inner.3_OnDependsUponNotify".
			            var depProp = GetNotifyProperty<T>( type, pair.Key, false, pair.Value, dependencyObject.GetType() );

			            // OneWay from the instance: the target only observes and never writes back
			            // to the view model.
			            var binding = new Binding
			            {
				            Source = i_Instance,
				            Path = propPath,
				            Mode = BindingMode.OneWay
			            };
			            BindingOperations.SetBinding( dependencyObject, depProp, binding );
		            }

		            // Complex attributes on methods get their own dependency properties, because
		            // the true flag keeps their keys apart from property paths, so the same path
		            // can drive both.
		            foreach( var pair in MapDependencies( () => type.GetMethods( BindingFlags.Instance | BindingFlags.Public ), true ).Where( i_P => i_P.Value != null && i_P.Value.Count > 0 ) )
		            {
			            var propPath = new PropertyPath( pair.Key );

			            var depProp = GetNotifyProperty<T>( type, pair.Key, true, pair.Value, dependencyObject.GetType() );

			            var binding = new Binding
			            {
				            Source = i_Instance,
				            Path = propPath,
				            Mode = BindingMode.OneWay
			            };
			            BindingOperations.SetBinding( dependencyObject, depProp, binding );
		            }
	            } );

				// Runs after the bindings are made; a missing property name throws
				// ArgumentException to the caller, and the built object is not returned.
				VerifyDependancies( type );
                return dependencyObject;
            }
        }

        /// <summary>
        /// Passes a change of i_Name on to what depends on it: dependent properties are raised,
        /// CanExecute_ methods re-raise their command's CanExecuteChanged, and parameterless
        /// methods run.
        /// </summary>
        public static void RaisePropertyChanged<T>( T i_Instance, string i_Name ) where T : class, ISupportDependsUpon
        {
            var type = i_Instance.GetType();

            // Nothing is raised here for a type that MapDependencies has not mapped yet, or for a
            // name that nothing depends on.
            if( _propertyMap.TryGetValue( type, out var properties ) && properties.ContainsKey( i_Name ) )
            {
                // e.g. a change of 'First' raises 'FullName' and 'Initials' on the instance when
                // both declared DependsUpon("First").
                properties[ i_Name ].Each( i_Instance.RaisePropertyChanged );
            }

            ExecuteDependentMethods( i_Instance, i_Name );
            FireChangesOnDependentCommands( type, i_Name, i_Instance.RaiseCanExecuteChangedEvent );
        }

        /// <summary>
        /// Callback target for complex paths; unlike RaisePropertyChanged, it ignores the cached
        /// maps and inspects each name by reflection at the moment of the change.
        /// </summary>
        private static void RaiseDependencyProperties<T>( T i_Instance, List<string> i_DepProps ) where T : class, ISupportDependsUpon
        {
            var instanceType = i_Instance.GetType();

            i_DepProps.Each( i_P =>
            {
                var method = instanceType.GetMethod( i_P );

                // A property of that name takes precedence over a method of the same name.
                if( instanceType.GetProperty( i_P ) != null )
                {
                    i_Instance.RaisePropertyChanged( i_P );
                }
                else if( method != null )
                {
                    // A name containing the prefix is treated as a command check:
                    // 'CanExecute_Save' raises CanExecuteChanged for 'Save'.
                    if( method.Name.Contains(CanExecutePrefix) )
                    {
                        i_Instance.RaiseCanExecuteChangedEvent( method.Name.Replace( CanExecutePrefix, "" ) );
                    }
                    else if( !method.GetParameters().Any() )
                    {
                        method.Invoke( i_Instance, null );
                    }
                }
            } );
        }		

        /// <summary>
        /// Builds member-to-dependency-name lists, then inverts them. Members that share a name,
        /// such as overloads, collapse to the first one, so only its attributes count. i_Complex
        /// selects complex paths when true and single names when false.
        /// </summary>
        public static IDictionary<string, List<string>> MapDependencies( Func<IEnumerable<MemberInfo>> i_GetInfo, bool i_Complex = false )
        {
            return Invert( i_GetInfo.Invoke().GroupBy( i_X => i_X.Name ).Select( i_X => i_X.First() ).ToDictionary( i_P => i_P.Name, i_P => i_P.GetCustomAttributes( typeof( DependsUponAttribute ), true ).Cast<DependsUponAttribute>().Where( i_A => ( i_Complex && i_A.HasComplexDependencies ) || ( !i_Complex && !i_A.HasComplexDependencies ) ).Select( i_A => i_A.DependencyName ).ToList() ) );
        }

        private static IDictionary<string, List<string>> Invert( IDictionary<string, List<string>> i_Map )
        {
            // e.g. {FullName: [First, Last], Initials: [First]} becomes {First: [FullName,
            // Initials], Last: [FullName]}; members with empty lists contribute nothing.
            var flattened = i_Map
                .Keys.SelectMany(key => i_Map[key], (key, value) => new { key, value })
                .Where(@t => @t.value != null)
                .Select(@t => new { key = @t.key, t.value });

            // Each distinct dependency name gets the members that named it, in the order the
            // members were enumerated.
            return flattened.Select(i_X => i_X.value).Distinct().ToDictionary(i_X => i_X, i_X => flattened.Where(item => item.value == i_X).Select(item => item.key).ToList());
        }

        private static void VerifyDependancies( Type i_Type )
        {
            // Attributes on public instance methods and properties are both checked; Union drops
            // any member seen twice.
            var methods = i_Type.GetMethods(BindingFlags.Instance | BindingFlags.Public).Cast<MemberInfo>();
            var properties = i_Type.GetProperties(BindingFlags.Instance | BindingFlags.Public);

	        // Only attributes with VerifyStaticExistence set are checked, which by default means
	        // the single-name ones.
	        methods.Union(properties).SelectMany(i_Method => i_Method.GetCustomAttributes(typeof(DependsUponAttribute), true).Cast<DependsUponAttribute>()).Where(i_Attribute => i_Attribute.VerifyStaticExistence).Select(i_Attribute => i_Attribute.DependencyName).Each( i_Name =>
            {
                VerifyDependancy( i_Type, i_Name );
            } );
        }

        private static void VerifyDependancy( Type i_Type, string i_PropertyName )
        {
            // Text from the first '[' is dropped, so 'Items[0]' is checked as 'Items'; a '[' at
            // index 0 leaves the name unchanged.
            var bracketIndex = i_PropertyName.IndexOf('[');
            if (bracketIndex > 0)
                i_PropertyName = i_PropertyName.Substring(0, bracketIndex);

            // The name must be a property, so a method name or a dotted path finds no match here
            // and throws.
            var property = i_Type.GetProperty( i_PropertyName );
            if( property == null )
            {
                throw new ArgumentException( "DependsUpon Property Does Not Exist: " + i_PropertyName );
            }
        }

        private static DependencyProperty GetNotifyProperty<T>( Type i_Type, string i_Path, bool i_Methods, List<string> i_DepProps, Type i_OwnerType ) where T : class, ISupportDependsUpon
        {
            // The lock keeps the counter increment and the registration to one thread at a time,
            // since GetOrAdd alone can run its factory more than once when threads race.
            lock( _mapLocker )
            return _notifyProps.GetOrAdd( Tuple.Create( i_Type, i_Path, i_Methods ), i_Key => DependencyProperty.Register( i_Type.ToString().Replace( "+", "." ) + "." + _depPropMoniker++ + "_OnDependsUponNotify", typeof( object ), i_OwnerType, new PropertyMetadata( ( i_D, i_E ) =>
            {
                // The property is shared by all instances of the type, so the instance is
                // recovered from this object's binding; with no binding, or a source not of type
                // T, nothing is raised.
                var binding = BindingOperations.GetBinding( i_D, i_E.Property );
                var instance = binding != null ? binding.Source as T : null;
                if( instance != null )
                {
                    RaiseDependencyProperties( instance, i_DepProps );
                }
            } ) ) );
        }

        /// <summary>
        /// Looks up the plain methods that depend on i_Name in the cache and calls each one by
        /// name.
        /// </summary>
        private static void ExecuteDependentMethods<T>( T i_Instance, string i_Name )
        {
            var type = i_Instance.GetType();

            if( _methodMap != null && _methodMap.ContainsKey( type ) && _methodMap[ type ].ContainsKey( i_Name ) )
            {
                _methodMap[ type ][ i_Name ].Each( i_Method =>
                {
                    ExecuteMethod( i_Instance, i_Method );
                } );
            }
        }

        private static void FireChangesOnDependentCommands( Type i_Type, string i_Name, Action<string> i_RaiseCanExeChanged )
        {
            // A type that MapDependencies never mapped has no entry, so nothing is raised.
            if( _commandMap != null && _commandMap.ContainsKey( i_Type ) && _commandMap[ i_Type ].ContainsKey( i_Name ) )
            {
                _commandMap[ i_Type ][ i_Name ].Each( i_RaiseCanExeChanged );
            }
        }

        private static void ExecuteMethod<T>( T i_Instance, string i_Name )
        {
            // Resolves the method by name again at call time; a name that is not found is skipped,
            // and the call passes no arguments.
            var method = i_Instance.GetType().GetMethod( i_Name );
            if( method == null )
            {
                return;
            }

            method.Invoke( i_Instance, null );
        }
    }
}
