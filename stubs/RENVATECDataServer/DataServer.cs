// Stand-in for the RENVATEC data server (the "DataServerWCFService") that 038_RENVATEC's client calls: the server
// and its database can't be had here. A ServiceHost on http://127.0.0.1:<port>/DataServerWCFService with the
// client's two endpoints, <base>/wsHttp (WSHttpBinding, no security) and <base>/streaming (BasicHttpBinding). It
// serves the service status, general parameters and measured parts from memory (the operations of the client's
// contract that it names below, same actions); an unknown id answers a DataServerFault.
using System;
using System.Collections.Generic;
using System.ServiceModel;
using RENVATEC.DataServerService;

namespace RENVATECDataServer
{
    [ServiceContract(Name = "IDataServerWCFService", Namespace = "http://tempuri.org/")]
    public interface IDataServerStandIn
    {
        [OperationContract(Action = "http://tempuri.org/IDataServerWCFService/getServiceStatus", ReplyAction = "http://tempuri.org/IDataServerWCFService/getServiceStatusResponse")]
        bool getServiceStatus();

        [OperationContract(Action = "http://tempuri.org/IDataServerWCFService/getGeneralParameters", ReplyAction = "http://tempuri.org/IDataServerWCFService/getGeneralParametersResponse")]
        [FaultContract(typeof(DataServerFault), Action = "http://tempuri.org/IDataServerWCFService/getGeneralParametersDataServerFaultFault", Name = "DataServerFault", Namespace = "http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        List<GENERAL_PARAMETER> getGeneralParameters();

        [OperationContract(Action = "http://tempuri.org/IDataServerWCFService/addGeneralParameter", ReplyAction = "http://tempuri.org/IDataServerWCFService/addGeneralParameterResponse")]
        [FaultContract(typeof(DataServerFault), Action = "http://tempuri.org/IDataServerWCFService/addGeneralParameterDataServerFaultFault", Name = "DataServerFault", Namespace = "http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        void addGeneralParameter(GENERAL_PARAMETER generalParameter);

        [OperationContract(Action = "http://tempuri.org/IDataServerWCFService/getMeasuredData", ReplyAction = "http://tempuri.org/IDataServerWCFService/getMeasuredDataResponse")]
        [FaultContract(typeof(DataServerFault), Action = "http://tempuri.org/IDataServerWCFService/getMeasuredDataDataServerFaultFault", Name = "DataServerFault", Namespace = "http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        MEASURED_PART getMeasuredData(long id);

        [OperationContract(Action = "http://tempuri.org/IDataServerWCFService/addMeasuredData", ReplyAction = "http://tempuri.org/IDataServerWCFService/addMeasuredDataResponse")]
        [FaultContract(typeof(DataServerFault), Action = "http://tempuri.org/IDataServerWCFService/addMeasuredDataDataServerFaultFault", Name = "DataServerFault", Namespace = "http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        long addMeasuredData(MEASURED_PART measuredPart);
    }

    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single, ConcurrencyMode = ConcurrencyMode.Single)]
    public class DataServer : IDataServerStandIn, IDisposable
    {
        private readonly ServiceHost _host;
        private readonly Dictionary<long, MEASURED_PART> _parts = new Dictionary<long, MEASURED_PART>();
        private readonly List<GENERAL_PARAMETER> _parameters = new List<GENERAL_PARAMETER>();
        private long _nextId = 1;

        /// <summary>The address the client's connection file names (without the binding's suffix).</summary>
        public string RemoteAddress { get; }

        public DataServer(int port)
        {
            RemoteAddress = "http://127.0.0.1:" + port + "/DataServerWCFService";
            _host = new ServiceHost(this);
            _host.AddServiceEndpoint(typeof(IDataServerStandIn), new WSHttpBinding(SecurityMode.None), RemoteAddress + "/wsHttp");
            _host.AddServiceEndpoint(typeof(IDataServerStandIn), new BasicHttpBinding(BasicHttpSecurityMode.None), RemoteAddress + "/streaming");
            _host.Open();
        }

        /// <summary>
        /// This always answers true and checks no database, whereas the server reports its actual
        /// state.
        /// </summary>
        public bool getServiceStatus() => true;

        public List<GENERAL_PARAMETER> getGeneralParameters() => _parameters;

        public void addGeneralParameter(GENERAL_PARAMETER generalParameter)
        {
            generalParameter.ID = _nextId++;
            _parameters.Add(generalParameter);
        }

        public MEASURED_PART getMeasuredData(long id)
        {
            if (!_parts.TryGetValue(id, out var part))
                throw new FaultException<DataServerFault>(
                    new DataServerFault { Message = "No measured part " + id + ".", Status = DataServerFaultStatus.RuntimeError },
                    "No measured part " + id + ".");
            return part;
        }

        public long addMeasuredData(MEASURED_PART measuredPart)
        {
            measuredPart.ID = _nextId++;
            _parts[measuredPart.ID] = measuredPart;
            return measuredPart.ID;
        }

        public void Dispose() => _host.Close();
    }
}
