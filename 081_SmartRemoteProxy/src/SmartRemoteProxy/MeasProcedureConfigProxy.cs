using System;
using WLIRemote;

namespace SmartRemoteProxy
{
    public class MeasProcedureConfigProxy : ProxyBase
    {
        private MeasProcedureConfigRequest m_MeasProcedureConfigRequest = null;
        private Boolean m_ConfigIsValid;

        /// <summary>
        /// The base class is told which response case to expect, and every call on this proxy
        /// answers with MeasProcConfResp.
        /// </summary>
        public MeasProcedureConfigProxy() : base(WLIResponse.ResponseOneofCase.MeasProcConfResp)
        {
            // One request message is reused by every call, so fields a call does not set, such as
            // Value or SValue, keep whatever an earlier call wrote into them.
            m_MeasProcedureConfigRequest = new MeasProcedureConfigRequest();
            m_ConfigIsValid = false;    
        }

        [Obsolete("GetMeasuringProcedureNumber() is obsolete, please use GetMeasurementProceduresNumber() instead.")]
        public void GetMeasuringProcedureNumber(out uint count)
        {
            GetMeasurementProceduresNumber(out count);
        }

        /// <summary>
        /// Get the number of measurement procedures available.
        /// </summary>
        /// <param name="count">Number of availalble measurement procedures</param>
        /// Determine how many measurement procedures are available. This value can be used to iterate over all these measurement 
        /// procedures and get more information about them in later work.
        public void GetMeasurementProceduresNumber(out uint count)
        {
            count = 0;
            // Get and Set share one message, so Getorset must be written on every call, or the
            // mode left by the last call is sent again.
            m_MeasProcedureConfigRequest.Getorset = MeasProcedureConfigRequest.Types.GetOrSet.Get;
            m_MeasProcedureConfigRequest.TypeOfValue = MeasProcedureConfigRequest.Types.ValueType.Procedurnumber;
            // Assigning this oneof member makes the shared request carry a procedure-config query
            // and clears any other request kind it held before.
            m_WLIRequest.MeasProcConfReq = m_MeasProcedureConfigRequest;
            // The response is read only after this returns, so the request fields must all be set
            // before it is called.
            SendRequestAndGetResponse();
            // The count arrives in the same ValueSet field that GetMeasurementProcedureID reads;
            // only TypeOfValue decides which one the server reports.
            count = m_WLIResponse.MeasProcConfResp.ValueSet;
        }

        [Obsolete("GetSelectedMeasuringProcedureIndex() is obsolete, please use GetMeasurementProcedureID() instead.")]
        public void GetSelectedMeasuringProcedureIndex(out uint index)
        {
            GetMeasurementProcedureID(out index);
        }

        /// <summary>
        /// Get the index of the currently selected measurement procedure.
        /// </summary>
        /// <param name="index">Index of measurement procedure</param>
        /// The operator can select the measurement procedure appropriate for the active measurement task.
        /// This function is reporting the index of the currently selected measurement procedure.
        public void GetMeasurementProcedureID(out uint index)
        {
            index = 0;
            m_MeasProcedureConfigRequest.Getorset = MeasProcedureConfigRequest.Types.GetOrSet.Get;
            m_MeasProcedureConfigRequest.TypeOfValue = MeasProcedureConfigRequest.Types.ValueType.Procedurindex;
            m_WLIRequest.MeasProcConfReq = m_MeasProcedureConfigRequest;
            SendRequestAndGetResponse();
            index = m_WLIResponse.MeasProcConfResp.ValueSet;
        }

        [Obsolete("GetMeasuringProcedureName() is obsolete, please use GetMeasurementProcedureName() instead.")]
        public void GetMeasuringProcedureName(uint index, out string proc_name)
        {
            GetMeasurementProcedureName(index, out proc_name);
        }

        /// <summary>
        /// Get the name of measurement procedure for a given measurement procedure index.
        /// </summary>
        /// <param name="index">Index of the measurement procedure that is queried. Valid indexes are given in a range from 0 to GetMeasurementProceduresNumber() - 1.</param>
        /// <param name="proc_name">Name of the measurement procedure is returned in this variable</param>
        /// If the name of the measurement procedure is displayed to a user please avoid the use of characters that are not ASCII compatible.
        public void GetMeasurementProcedureName(uint index, out string proc_name)
        {
            proc_name = "";
            m_MeasProcedureConfigRequest.Getorset = MeasProcedureConfigRequest.Types.GetOrSet.Get;
            m_MeasProcedureConfigRequest.TypeOfValue = MeasProcedureConfigRequest.Types.ValueType.Procedurname;
            // Value carries the index the name is read for. Valid indexes run from 0 to count - 1,
            // so with 3 procedures they are 0, 1 and 2.
            m_MeasProcedureConfigRequest.Value = index;
            m_WLIRequest.MeasProcConfReq = m_MeasProcedureConfigRequest;
            SendRequestAndGetResponse();
            proc_name = m_WLIResponse.MeasProcConfResp.SValue;
        }

        [Obsolete("SelectMeasuringProcedure() is obsolete, please use SelectMeasurementProcedure() instead.")]
        public void SelectMeasuringProcedure(uint index)
        {
            SelectMeasurementProcedure(index);
        }

        /// <summary>
        /// Set the index of a given measurement procedure as current measurement procedure index.
        /// </summary>
        /// <param name="index">Index of the measurement procedure that is selected. Valid indexes are given in a range from 0 to GetMeasurementProceduresNumber() - 1.</param>
        /// The operator can select the measurement procedure appropriate for the active measurement task in the client software.
        /// This function allows the backend to select the measurement procedure.
        public void SelectMeasurementProcedure(uint index)
        {
            m_MeasProcedureConfigRequest.Getorset = MeasProcedureConfigRequest.Types.GetOrSet.Set;
            m_MeasProcedureConfigRequest.TypeOfValue = MeasProcedureConfigRequest.Types.ValueType.Procedurindex;
            m_MeasProcedureConfigRequest.Value = index;
            m_WLIRequest.MeasProcConfReq = m_MeasProcedureConfigRequest;
            // No value is read back here; a Set request only waits for the reply to arrive.
            SendRequestAndGetResponse();
        }

        public void AddMeasurementProcedure(string pMeasurementProcedureName_p, out int rMeasurementProcedureID_p)
        {
            rMeasurementProcedureID_p = 0;
            m_MeasProcedureConfigRequest.Getorset = MeasProcedureConfigRequest.Types.GetOrSet.Set;
            m_MeasProcedureConfigRequest.TypeOfValue = MeasProcedureConfigRequest.Types.ValueType.Procedurname;
            // The name goes in SValue while Value keeps its last value, so the server tells a Set
            // of a name apart from a Set of an index only by TypeOfValue.
            m_MeasProcedureConfigRequest.SValue = pMeasurementProcedureName_p;
            m_WLIRequest.MeasProcConfReq = m_MeasProcedureConfigRequest;
            SendRequestAndGetResponse();
            // ValueSet is unsigned and is cast to int here, so values above int.MaxValue come out
            // negative.
            rMeasurementProcedureID_p = (int)m_WLIResponse.MeasProcConfResp.ValueSet;
        }
    }
}
