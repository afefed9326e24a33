using Common.Logging;
using BlueFire.Communication.Channel.Interfaces;
using BlueFire.Core.Data;
using BlueFire.Core.Data.Primitives;
using LanreFen.A2M.API.Interfaces;
using LanreFen.A2M.API.Model;
using LanreFen.BlueFire.Core.Conversion;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Framework;
using System;
using System.Collections.Generic;
using System.Reflection;

namespace LanreFen.A2M.API
{
  public class MetrologyConverter : IMetrologyConverter
  {
    private readonly TypeMapper _typeMapper;
    private readonly ILog _log;
    private readonly IPublisher _publisher;
    private readonly Dictionary< BfKey, MetrologyItem >  _bf2Metrology;
    public MetrologyConverter(ILog log, IPublisher publisher, Dictionary<BfKey, MetrologyItem> bf2Metrology) 
      {
      _log      = log;
      _publisher = publisher;
      // The mapper scans only the assembly that defines MetrologyItem, so model types declared
      // elsewhere are never found.
      _typeMapper       = new TypeMapper( Assembly.GetAssembly( typeof( MetrologyItem ) ) );
      _bf2Metrology = bf2Metrology;
      }

    /// <summary>
    /// Try to convert the specfied data item to a higher level model type.
    /// </summary>
    /// <param name="dataItem">The <see cref="Item"/>.</param>
    /// <param name="metrologyItem">The converted <see cref="MetrologyItem"/> if the type is mapped; null otherwise.</param>
    /// <returns>True if item type is mapped; false otherwise.</returns>
    public bool TryConvert( Item dataItem, out MetrologyItem metrologyItem )
      {
      metrologyItem = null;
      if ( !_typeMapper.TryGetLocalModelType( dataItem.GetType( ), out Type modelType ) )
        {
        // Vertex items with no mapped model type fall back to MetrologyVertex; any other unmapped
        // type is reported as not convertible.
        if ( !ReflectionHelper.IsOfType( dataItem, typeof( Vertex ) ) )
          return false;
        modelType = typeof( Model.Primitives.MetrologyVertex );
        }

      // Ideally we would use an initialization entity, but that would force
      // a type specific logic into the A2M client.
      if ( !ReflectionHelper.TryGetConstructor( modelType, out ConstructorInfo ctor, new[] { typeof( Item ), typeof( IMetrologyConverter ), typeof( IPublisher ) } ) )
        throw new ArgumentException( "CTor not available" );

      metrologyItem = (Model.MetrologyItem) ctor.Invoke( new object[] { dataItem, this, this._publisher } );
      // An existing entry for the same id is kept, so a second conversion of the same item returns
      // a new object but leaves the registered one in place.
      if ( !_bf2Metrology.ContainsKey( metrologyItem.Id ) )
        _bf2Metrology[ dataItem.Id ] = metrologyItem;
      return true;
      }
    }
  }
