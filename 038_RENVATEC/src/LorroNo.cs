/*
 * Wraps a data server web service in plain methods. Each method opens a fresh client, makes one
 * call and closes the client. Initialize must run first: it loads the connection settings, then
 * builds the binding and endpoint address that every service method passes to its client. The
 * connection's binding setting picks either a WSHttpBinding at "<address>/<setting>" or a
 * BasicHttpBinding at "<address>/streaming". Both get message limits of Int32.MaxValue and
 * 30-minute timeouts. Service errors come back as LorroNoException, while serialize writes a
 * MEASURED_PART to an XML file and passes its own errors through unchanged.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Json;
using System.ServiceModel;
using System.IO;
using System.Xml;
using System.ServiceModel.Configuration;
using System.ServiceModel.Channels;
using System.Runtime.Serialization.Configuration;
using System.ServiceModel.Description;

using RENVATEC.DataServerService;

namespace RENVATEC {
    /// <summary>
    /// This class implements the RENVATEC Data Server Interface library. 
    /// It wraps the data server web service calls that return and store the product data
    /// </summary>
    public class LorroNo {
        #region Private Variables, Functions
        /// <summary>
        /// Built by Initialize and reused by each service call. It is null until Initialize has
        /// run, so Initialize must come before any service method.
        /// </summary>
        private Binding binding;
        /// <summary>
        /// Endpoint the clients connect to, built in Initialize from the connection's address plus
        /// a suffix chosen by the binding. It is null before Initialize.
        /// </summary>
        private EndpointAddress remoteAddress;
        /// <summary>
        /// Limit for every reader quota. Int32.MaxValue is 2,147,483,647, the largest value an int
        /// setting can hold.
        /// </summary>
        private const int maxNumber = Int32.MaxValue;
        /// <summary>
        /// These four constants are passed to new TimeSpan(days, hours, minutes, seconds). With 0,
        /// 0, 30, 0, every timeout built from them is 30 minutes.
        /// </summary>
        private const int maxDays = 0;
        private const int maxHours = 0;
        private const int maxMinutes = 30;
        private const int maxSeconds = 0;

        // the connection information
        private LorroNoConnection connection;
        #endregion

        #region Public Functions
        /// <summary>
        /// This methods initializes the LorroNo by:
        /// - re-initializing the current connection
        /// - sets the binding parameters depending on the connection settings
        /// </summary>
        public void Initialize() {
            // get the service location
            connection = new LorroNoConnection();
            // Loads the address and binding name from the settings file, or writes and keeps the
            // defaults when the file does not exist. A new connection object is made on each
            // Initialize, so edits to the file take effect the next time Initialize is called.
            connection.Initialize();

            // determine the smarter binding to use
            if (connection.BindingConfiguration.ToUpper().Equals("WSHTTP")) {
                // get the binding type from config
                binding = new WSHttpBinding(SecurityMode.None);
                remoteAddress = new EndpointAddress(string.Format("{0}/{1}",
                    connection.RemoteAddress, connection.BindingConfiguration));

                ((WSHttpBinding)binding).MaxReceivedMessageSize = Int32.MaxValue;
                ((WSHttpBinding)binding).MaxBufferPoolSize = Int32.MaxValue;
                ((WSHttpBinding)binding).ReaderQuotas.MaxArrayLength = maxNumber;
                ((WSHttpBinding)binding).ReaderQuotas.MaxBytesPerRead = maxNumber;
                ((WSHttpBinding)binding).ReaderQuotas.MaxDepth = maxNumber;
                ((WSHttpBinding)binding).ReaderQuotas.MaxNameTableCharCount = maxNumber;
                ((WSHttpBinding)binding).ReaderQuotas.MaxStringContentLength = maxNumber;
                ((WSHttpBinding)binding).ReliableSession.InactivityTimeout = new TimeSpan(maxDays, maxHours, maxMinutes, maxSeconds);
            } else {
                // Any other binding name, such as "basicHttp", falls through to a BasicHttpBinding
                // with no security. It gets the same Int32.MaxValue size and quota settings but no
                // reliable session.
                binding = new BasicHttpBinding(BasicHttpSecurityMode.None);
                remoteAddress = new EndpointAddress(string.Format("{0}/streaming",
                    connection.RemoteAddress));
                ((BasicHttpBinding)binding).MaxReceivedMessageSize = Int32.MaxValue;
                ((BasicHttpBinding)binding).MaxBufferPoolSize = Int32.MaxValue;
                ((BasicHttpBinding)binding).ReaderQuotas.MaxArrayLength = maxNumber;
                ((BasicHttpBinding)binding).ReaderQuotas.MaxBytesPerRead = maxNumber;
                ((BasicHttpBinding)binding).ReaderQuotas.MaxDepth = maxNumber;
                ((BasicHttpBinding)binding).ReaderQuotas.MaxNameTableCharCount = maxNumber;
                ((BasicHttpBinding)binding).ReaderQuotas.MaxStringContentLength = maxNumber;
            }

            // These four timeouts apply to whichever binding was chosen, each 30 minutes long. An
            // operation that runs past one of them fails with an exception that is not a
            // DataServerFault, so the service methods report it with RuntimeError status.
            binding.CloseTimeout = new TimeSpan(maxDays, maxHours, maxMinutes, maxSeconds);
            binding.OpenTimeout = new TimeSpan(maxDays, maxHours, maxMinutes, maxSeconds);
            binding.ReceiveTimeout = new TimeSpan(maxDays, maxHours, maxMinutes, maxSeconds);
            binding.SendTimeout = new TimeSpan(maxDays, maxHours, maxMinutes, maxSeconds);
        }

        /// <summary>
        /// This method serializes the MEASURED_PART object into the specified xml file
        /// </summary>
        /// <param name="filePath"></param>
        /// <param name="measuredPart"></param>
        public void serialize(string filePath, MEASURED_PART measuredPart) {
            // Declared outside the try so the catch can close a writer that was opened before the
            // failure.
            XmlWriter writer = null;
            try {
                // Indentation only changes the layout of the file, not the data that
                // DataContractSerializer writes.
                XmlWriterSettings settings = new XmlWriterSettings();
                settings.Indent = true;
                // One tab per nesting level.
                settings.IndentChars = ("\t");
                // XmlWriter.Create opens the path for writing and replaces any existing file. A
                // bad path or a missing directory throws here, before anything is written.
                writer = XmlWriter.Create(filePath, settings);

                // The serializer follows the data contract attributes of MEASURED_PART, so a
                // DataContractSerializer for the same type can read the file back.
                DataContractSerializer serializer = new DataContractSerializer(typeof(MEASURED_PART));
                serializer.WriteObject(writer, measuredPart);
                // Closing flushes the buffered XML to disk. If an exception comes first, the catch
                // below closes the writer instead.
                writer.Close();
            } catch (Exception) {
                // Releases the file handle before the exception goes on to the caller. Whatever
                // was already written stays on disk.
                if (writer != null) writer.Close();
                // The original exception is rethrown as it is and is not wrapped in
                // LorroNoException, unlike the service calls.
                throw;
            }
        }
        #endregion


        /// <summary>
        /// This method calls the wcf service to determine wether the service is still alive and ready to accept requests
        /// </summary>
        /// <returns></returns>
        public Boolean getServiceStatus() {
            DataServerWCFServiceClient dataServerServiceClient = null;
            try {
                // A new client is made for each call, using the shared binding and address. No
                // channel state carries over between calls, and callers never manage a connection
                // themselves.
                dataServerServiceClient = new DataServerWCFServiceClient(binding, remoteAddress);
                // The result is exactly what the service reports; this method adds no check of its
                // own.
                bool status = dataServerServiceClient.getServiceStatus();

                // Close is inside the try, so a failure while closing is also turned into an
                // LorroNoException.
                dataServerServiceClient.Close();
                // Reached only after Close succeeds, so a value is returned only when both the
                // call and the close completed.
                return status;
            } catch (FaultException<DataServerFault> ex) {
                // A faulted call is sent to Abort instead of Close, which tears the channel down
                // without the closing exchange. The null check covers a client that was never
                // assigned.
                if (dataServerServiceClient != null) dataServerServiceClient.Abort();
                // The server's message and fault status are carried over. LorroNoException turns
                // the status enum into its name string.
                throw new LorroNoException(ex.Detail.Message, ex.Detail.Status);
            } catch (Exception ex) {
                // Any other failure, such as an unreachable endpoint or a timeout, keeps only its
                // message text and is labelled RuntimeError; the original exception object is not
                // attached. A LorroNoException thrown by the fault handler above is not caught
                // again here, because sibling catch clauses do not catch each other's throws.
                throw new LorroNoException(ex.Message, DataServerFaultStatus.RuntimeError);
            }
        }

        #region DataServer stuff
        /// <summary>
        /// Every method below follows the same pattern as getServiceStatus: a new client per call,
        /// Close on success, Abort on a DataServerFault, and every error rethrown as
        /// LorroNoException.
        /// </summary>
        public List<GENERAL_PARAMETER> getGeneralParameters() {
            DataServerWCFServiceClient dataServerServiceClient = null;
            try {
                dataServerServiceClient = new DataServerWCFServiceClient(binding, remoteAddress);
                // The list comes straight from the service and is returned as is. This wrapper
                // does not filter, sort or copy it.
                List<GENERAL_PARAMETER> generalParameters = dataServerServiceClient.getGeneralParameters();

                dataServerServiceClient.Close();
                return generalParameters;
            } catch (FaultException<DataServerFault> ex) {
                if (dataServerServiceClient != null) dataServerServiceClient.Abort();
                throw new LorroNoException(ex.Detail.Message, ex.Detail.Status);
            } catch (Exception ex) {
                throw new LorroNoException(ex.Message, DataServerFaultStatus.RuntimeError);
            }
        }
        /// <summary>
        /// The id is passed unchanged. How an unknown id is reported is up to the service; a
        /// DataServerFault it sends arrives as a LorroNoException carrying the server's status.
        /// </summary>
        public GENERAL_PARAMETER getGeneralParameter(long id) {
            DataServerWCFServiceClient dataServerServiceClient = null;
            try {
                dataServerServiceClient = new DataServerWCFServiceClient(binding, remoteAddress);
                GENERAL_PARAMETER generalParameter = dataServerServiceClient.getGeneralParameter(id);

                dataServerServiceClient.Close();
                return generalParameter;
            } catch (FaultException<DataServerFault> ex) {
                if (dataServerServiceClient != null) dataServerServiceClient.Abort();
                throw new LorroNoException(ex.Detail.Message, ex.Detail.Status);
            } catch (Exception ex) {
                throw new LorroNoException(ex.Message, DataServerFaultStatus.RuntimeError);
            }
        }

        /// <summary>
        /// The whole object is sent, so the service receives all three data members: ID,
        /// GENERAL_PARAMETER_NAME and VALUE.
        /// </summary>
        public void updateGeneralParameter(GENERAL_PARAMETER generalParameter) {
            DataServerWCFServiceClient dataServerServiceClient = null;
            try {
                dataServerServiceClient = new DataServerWCFServiceClient(binding, remoteAddress);
                dataServerServiceClient.updateGeneralParameter(generalParameter);

                dataServerServiceClient.Close();
            } catch (FaultException<DataServerFault> ex) {
                if (dataServerServiceClient != null) dataServerServiceClient.Abort();
                throw new LorroNoException(ex.Detail.Message, ex.Detail.Status);
            } catch (Exception ex) {
                throw new LorroNoException(ex.Message, DataServerFaultStatus.RuntimeError);
            }
        }

        /// <summary>
        /// Returns nothing, unlike addMeasuredData and addTheoreticalData. A caller that needs the
        /// stored record has to read the parameters back, for example with getGeneralParameters.
        /// </summary>
        public void addGeneralParameter(GENERAL_PARAMETER generalParameter) {
            DataServerWCFServiceClient dataServerServiceClient = null;
            try {
                dataServerServiceClient = new DataServerWCFServiceClient(binding, remoteAddress);
                dataServerServiceClient.addGeneralParameter(generalParameter);

                dataServerServiceClient.Close();
            } catch (FaultException<DataServerFault> ex) {
                if (dataServerServiceClient != null) dataServerServiceClient.Abort();
                throw new LorroNoException(ex.Detail.Message, ex.Detail.Status);
            } catch (Exception ex) {
                throw new LorroNoException(ex.Message, DataServerFaultStatus.RuntimeError);
            }
        }

        /// <summary>
        /// Passes the full object rather than the id. deleteGeneralParameterByID below takes just
        /// the id.
        /// </summary>
        public void deleteGeneralParameter(GENERAL_PARAMETER generalParameter) {
            DataServerWCFServiceClient dataServerServiceClient = null;
            try {
                dataServerServiceClient = new DataServerWCFServiceClient(binding, remoteAddress);
                dataServerServiceClient.deleteGeneralParameter(generalParameter);

                dataServerServiceClient.Close();
            } catch (FaultException<DataServerFault> ex) {
                if (dataServerServiceClient != null) dataServerServiceClient.Abort();
                throw new LorroNoException(ex.Detail.Message, ex.Detail.Status);
            } catch (Exception ex) {
                throw new LorroNoException(ex.Message, DataServerFaultStatus.RuntimeError);
            }
        }

        /// <summary>
        /// Takes only the long id. Both delete variants use the same error handling, so a failed
        /// delete surfaces as LorroNoException either way.
        /// </summary>
        public void deleteGeneralParameterByID(long id) {
            DataServerWCFServiceClient dataServerServiceClient = null;
            try {
                dataServerServiceClient = new DataServerWCFServiceClient(binding, remoteAddress);
                dataServerServiceClient.deleteGeneralParameterByID(id);

                dataServerServiceClient.Close();
            } catch (FaultException<DataServerFault> ex) {
                if (dataServerServiceClient != null) dataServerServiceClient.Abort();
                throw new LorroNoException(ex.Detail.Message, ex.Detail.Status);
            } catch (Exception ex) {
                throw new LorroNoException(ex.Message, DataServerFaultStatus.RuntimeError);
            }
        }

        /// <summary>
        /// Takes no arguments, like getServiceStatus, and returns the service's VersionInfo
        /// unchanged.
        /// </summary>
        public VersionInfo getVersion() {
            DataServerWCFServiceClient dataServerServiceClient = null;
            try {
                dataServerServiceClient = new DataServerWCFServiceClient(binding, remoteAddress);
                VersionInfo version = dataServerServiceClient.getVersion();

                dataServerServiceClient.Close();
                return version;
            } catch (FaultException<DataServerFault> ex) {
                if (dataServerServiceClient != null) dataServerServiceClient.Abort();
                throw new LorroNoException(ex.Detail.Message, ex.Detail.Status);
            } catch (Exception ex) {
                throw new LorroNoException(ex.Message, DataServerFaultStatus.RuntimeError);
            }
        }

        /// <summary>
        /// Fetches one MEASURED_PART by id. The returned object has the type serialize accepts, so
        /// it can be written straight to an XML file.
        /// </summary>
        public MEASURED_PART getMeasuredData(long id) {
            DataServerWCFServiceClient dataServerServiceClient = null;
            try {
                dataServerServiceClient = new DataServerWCFServiceClient(binding, remoteAddress);
                MEASURED_PART measuredPart = dataServerServiceClient.getMeasuredData(id);

                dataServerServiceClient.Close();
                return measuredPart;
            } catch (FaultException<DataServerFault> ex) {
                if (dataServerServiceClient != null) dataServerServiceClient.Abort();
                throw new LorroNoException(ex.Detail.Message, ex.Detail.Status);
            } catch (Exception ex) {
                throw new LorroNoException(ex.Message, DataServerFaultStatus.RuntimeError);
            }
        }

        /// <summary>
        /// The Int32.MaxValue message size and reader quotas set in Initialize are the client-side
        /// limit on how large this reply may be.
        /// </summary>
        public List<MEASURED_RAW_DATA> getMeasuredRawData(long id) {
            DataServerWCFServiceClient dataServerServiceClient = null;
            try {
                dataServerServiceClient = new DataServerWCFServiceClient(binding, remoteAddress);
                List<MEASURED_RAW_DATA> measuredRawData = dataServerServiceClient.getMeasuredRawData(id);

                dataServerServiceClient.Close();
                return measuredRawData;
            } catch (FaultException<DataServerFault> ex) {
                if (dataServerServiceClient != null) dataServerServiceClient.Abort();
                throw new LorroNoException(ex.Detail.Message, ex.Detail.Status);
            } catch (Exception ex) {
                throw new LorroNoException(ex.Message, DataServerFaultStatus.RuntimeError);
            }
        }

        /// <summary>
        /// Only the id travels to the service. A missing id is reported, if at all, by the
        /// service's own fault.
        /// </summary>
        public void deleteMeasuredData(long id) {
            DataServerWCFServiceClient dataServerServiceClient = null;
            try {
                dataServerServiceClient = new DataServerWCFServiceClient(binding, remoteAddress);
                dataServerServiceClient.deleteMeasuredData(id);

                dataServerServiceClient.Close();
            } catch (FaultException<DataServerFault> ex) {
                if (dataServerServiceClient != null) dataServerServiceClient.Abort();
                throw new LorroNoException(ex.Detail.Message, ex.Detail.Status);
            } catch (Exception ex) {
                throw new LorroNoException(ex.Message, DataServerFaultStatus.RuntimeError);
            }
        }

        /// <summary>
        /// The long produced by the service is passed through as is; it is not written back into
        /// measuredPart.
        /// </summary>
        public long addMeasuredData(MEASURED_PART measuredPart) {
            DataServerWCFServiceClient dataServerServiceClient = null;
            try {
                dataServerServiceClient = new DataServerWCFServiceClient(binding, remoteAddress);
                long objectId = dataServerServiceClient.addMeasuredData(measuredPart);

                dataServerServiceClient.Close();
                return objectId;
            } catch (FaultException<DataServerFault> ex) {
                if (dataServerServiceClient != null) dataServerServiceClient.Abort();
                throw new LorroNoException(ex.Detail.Message, ex.Detail.Status);
            } catch (Exception ex) {
                throw new LorroNoException(ex.Message, DataServerFaultStatus.RuntimeError);
            }
        }

        /// <summary>
        /// Sends the whole MEASURED_PART object, with no result returned.
        /// </summary>
        public void updateMeasuredData(MEASURED_PART measuredPart) {
            DataServerWCFServiceClient dataServerServiceClient = null;
            try {
                dataServerServiceClient = new DataServerWCFServiceClient(binding, remoteAddress);
                dataServerServiceClient.updateMeasuredData(measuredPart);

                dataServerServiceClient.Close();
            } catch (FaultException<DataServerFault> ex) {
                if (dataServerServiceClient != null) dataServerServiceClient.Abort();
                throw new LorroNoException(ex.Detail.Message, ex.Detail.Status);
            } catch (Exception ex) {
                throw new LorroNoException(ex.Message, DataServerFaultStatus.RuntimeError);
            }
        }

        /* Returns the set of features, with the given feature name, and the given number of transactions 
         * that might have this feature name
         */
        public List<MEASURED_FEATURE> getFeatureTrendList(string featureName, int numTransactions, string cell) {
            DataServerWCFServiceClient dataServerServiceClient = null;
            try {
                dataServerServiceClient = new DataServerWCFServiceClient(binding, remoteAddress);
                // All three arguments go to the service unchanged. numTransactions is not
                // range-checked here, so zero or negative values are left to the service.
                List<MEASURED_FEATURE> features = dataServerServiceClient.getFeatureTrendList(featureName, numTransactions, cell);

                dataServerServiceClient.Close();
                return features;
            } catch (FaultException<DataServerFault> ex) {
                if (dataServerServiceClient != null) dataServerServiceClient.Abort();
                throw new LorroNoException(ex.Detail.Message, ex.Detail.Status);
            } catch (Exception ex) {
                throw new LorroNoException(ex.Message, DataServerFaultStatus.RuntimeError);
            }
        }

        /// <summary>
        /// The criteria object is forwarded as one argument, and the matching list is returned as
        /// the service built it.
        /// </summary>
        public List<TransactionInfo> getTransactionInfo(TransactionCriteria transactionCriteria) {
            DataServerWCFServiceClient dataServerServiceClient = null;
            try {
                dataServerServiceClient = new DataServerWCFServiceClient(binding, remoteAddress);
                List<TransactionInfo> transactionInfoList = dataServerServiceClient.getTransactionInfo(transactionCriteria);

                dataServerServiceClient.Close();
                return transactionInfoList;
            } catch (FaultException<DataServerFault> ex) {
                if (dataServerServiceClient != null) dataServerServiceClient.Abort();
                throw new LorroNoException(ex.Detail.Message, ex.Detail.Status);
            } catch (Exception ex) {
                throw new LorroNoException(ex.Message, DataServerFaultStatus.RuntimeError);
            }
        }

        /// <summary>
        /// Both lists are sent as they are. Their contents and sizes are not checked here.
        /// </summary>
        public List<RENVATECTransaction> getTransactionData(List<long> transactionIDs, List<string> partAttributes) {
            DataServerWCFServiceClient dataServerServiceClient = null;
            try {
                dataServerServiceClient = new DataServerWCFServiceClient(binding, remoteAddress);
                List<RENVATECTransaction> transactionInfoList = dataServerServiceClient.getTransactionData(transactionIDs, partAttributes);

                dataServerServiceClient.Close();
                return transactionInfoList;
            } catch (FaultException<DataServerFault> ex) {
                if (dataServerServiceClient != null) dataServerServiceClient.Abort();
                throw new LorroNoException(ex.Detail.Message, ex.Detail.Status);
            } catch (Exception ex) {
                throw new LorroNoException(ex.Message, DataServerFaultStatus.RuntimeError);
            }
        }

        /// <summary>
        /// The cell string is passed unchanged. The TransactionInfo returned is the type that
        /// getNextTransaction and getPreviousTransaction take, so it can start a walk through
        /// transactions.
        /// </summary>
        public TransactionInfo getLastTransaction(string cell) {
            DataServerWCFServiceClient dataServerServiceClient = null;
            try {
                dataServerServiceClient = new DataServerWCFServiceClient(binding, remoteAddress);
                TransactionInfo transactionInfo = dataServerServiceClient.getLastTransaction(cell);

                dataServerServiceClient.Close();
                return transactionInfo;
            } catch (FaultException<DataServerFault> ex) {
                if (dataServerServiceClient != null) dataServerServiceClient.Abort();
                throw new LorroNoException(ex.Detail.Message, ex.Detail.Status);
            } catch (Exception ex) {
                throw new LorroNoException(ex.Message, DataServerFaultStatus.RuntimeError);
            }
        }

        /// <summary>
        /// Each step opens its own client, so walking forward through n transactions makes n
        /// separate service calls.
        /// </summary>
        public TransactionInfo getNextTransaction(TransactionInfo info) {
            DataServerWCFServiceClient dataServerServiceClient = null;
            try {
                dataServerServiceClient = new DataServerWCFServiceClient(binding, remoteAddress);
                TransactionInfo transactionInfo = dataServerServiceClient.getNextTransaction(info);

                dataServerServiceClient.Close();
                return transactionInfo;
            } catch (FaultException<DataServerFault> ex) {
                if (dataServerServiceClient != null) dataServerServiceClient.Abort();
                throw new LorroNoException(ex.Detail.Message, ex.Detail.Status);
            } catch (Exception ex) {
                throw new LorroNoException(ex.Message, DataServerFaultStatus.RuntimeError);
            }
        }

        /// <summary>
        /// Mirrors getNextTransaction in the other direction, with the same one-client-per-step
        /// cost.
        /// </summary>
        public TransactionInfo getPreviousTransaction(TransactionInfo info) {
            DataServerWCFServiceClient dataServerServiceClient = null;
            try {
                dataServerServiceClient = new DataServerWCFServiceClient(binding, remoteAddress);
                TransactionInfo transactionInfo = dataServerServiceClient.getPreviousTransaction(info);

                dataServerServiceClient.Close();
                return transactionInfo;
            } catch (FaultException<DataServerFault> ex) {
                if (dataServerServiceClient != null) dataServerServiceClient.Abort();
                throw new LorroNoException(ex.Detail.Message, ex.Detail.Status);
            } catch (Exception ex) {
                throw new LorroNoException(ex.Message, DataServerFaultStatus.RuntimeError);
            }
        }

        /// <summary>
        /// Like addMeasuredData, returns the service's long result without writing it back into
        /// theoreticalPart.
        /// </summary>
        public long addTheoreticalData(THEORETICAL_PART theoreticalPart) {
            DataServerWCFServiceClient dataServerServiceClient = null;
            try {
                dataServerServiceClient = new DataServerWCFServiceClient(binding, remoteAddress);
                long objectId = dataServerServiceClient.addTheoreticalData(theoreticalPart);

                dataServerServiceClient.Close();
                return objectId;
            } catch (FaultException<DataServerFault> ex) {
                if (dataServerServiceClient != null) dataServerServiceClient.Abort();
                throw new LorroNoException(ex.Detail.Message, ex.Detail.Status);
            } catch (Exception ex) {
                throw new LorroNoException(ex.Message, DataServerFaultStatus.RuntimeError);
            }
        }

        /// <summary>
        /// Sends the whole THEORETICAL_PART object, with no result returned.
        /// </summary>
        public void updateTheoreticalData(THEORETICAL_PART theoreticalPart) {
            DataServerWCFServiceClient dataServerServiceClient = null;
            try {
                dataServerServiceClient = new DataServerWCFServiceClient(binding, remoteAddress);
                dataServerServiceClient.updateTheoreticalData(theoreticalPart);

                dataServerServiceClient.Close();
            } catch (FaultException<DataServerFault> ex) {
                if (dataServerServiceClient != null) dataServerServiceClient.Abort();
                throw new LorroNoException(ex.Detail.Message, ex.Detail.Status);
            } catch (Exception ex) {
                throw new LorroNoException(ex.Message, DataServerFaultStatus.RuntimeError);
            }
        }

        /// <summary>
        /// Fetches one THEORETICAL_PART by id and returns it unchanged.
        /// </summary>
        public THEORETICAL_PART getTheoreticalData(long id) {
            DataServerWCFServiceClient dataServerServiceClient = null;
            try {
                dataServerServiceClient = new DataServerWCFServiceClient(binding, remoteAddress);
                THEORETICAL_PART theoreticalPart = dataServerServiceClient.getTheoreticalData(id);

                dataServerServiceClient.Close();
                return theoreticalPart;
            } catch (FaultException<DataServerFault> ex) {
                if (dataServerServiceClient != null) dataServerServiceClient.Abort();
                throw new LorroNoException(ex.Detail.Message, ex.Detail.Status);
            } catch (Exception ex) {
                throw new LorroNoException(ex.Message, DataServerFaultStatus.RuntimeError);
            }
        }

        /// <summary>
        /// Only the part name is sent; the list is returned exactly as the service built it.
        /// </summary>
        public List<PartInfo> getPartInfoByName(string partName) {
            DataServerWCFServiceClient dataServerServiceClient = null;
            try {
                dataServerServiceClient = new DataServerWCFServiceClient(binding, remoteAddress);
                List<PartInfo> partInfoList = dataServerServiceClient.getPartInfoByName(partName);

                dataServerServiceClient.Close();
                return partInfoList;
            } catch (FaultException<DataServerFault> ex) {
                if (dataServerServiceClient != null) dataServerServiceClient.Abort();
                throw new LorroNoException(ex.Detail.Message, ex.Detail.Status);
            } catch (Exception ex) {
                throw new LorroNoException(ex.Message, DataServerFaultStatus.RuntimeError);
            }
        }
      
        /// <summary>
        /// includeImage is forwarded as given. Large replies are still bound by the Int32.MaxValue
        /// quotas set in Initialize.
        /// </summary>
        public List<PartInfo> getPartInfoList(string partName, bool includeImage) {
            DataServerWCFServiceClient dataServerServiceClient = null;
            try {
                dataServerServiceClient = new DataServerWCFServiceClient(binding, remoteAddress);
                List<PartInfo> partInfoList = dataServerServiceClient.getPartInfoList(partName, includeImage);

                dataServerServiceClient.Close();
                return partInfoList;
            } catch (FaultException<DataServerFault> ex) {
                if (dataServerServiceClient != null) dataServerServiceClient.Abort();
                throw new LorroNoException(ex.Detail.Message, ex.Detail.Status);
            } catch (Exception ex) {
                throw new LorroNoException(ex.Message, DataServerFaultStatus.RuntimeError);
            }
        }

        /// <summary>
        /// The guid arrives as a string and is passed unchanged. It is not parsed or checked as a
        /// Guid here.
        /// </summary>
        public long getTheoreticalPartIdByGuid(string theoreticalPartGuid) {
            DataServerWCFServiceClient dataServerServiceClient = null;
            try {
                dataServerServiceClient = new DataServerWCFServiceClient(binding, remoteAddress);
                long theoreticalPartID = dataServerServiceClient.getTheoreticalPartIdByGuid(theoreticalPartGuid);

                dataServerServiceClient.Close();
                return theoreticalPartID;
            } catch (FaultException<DataServerFault> ex) {
                if (dataServerServiceClient != null) dataServerServiceClient.Abort();
                throw new LorroNoException(ex.Detail.Message, ex.Detail.Status);
            } catch (Exception ex) {
                throw new LorroNoException(ex.Message, DataServerFaultStatus.RuntimeError);
            }
        }
        #endregion

    }
}
