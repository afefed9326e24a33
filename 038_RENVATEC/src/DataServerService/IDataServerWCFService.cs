namespace RENVATEC.DataServerService {
    using System.ServiceModel;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(ConfigurationName="DataServerService.IDataServerWCFService")]
    public interface IDataServerWCFService {
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getServiceStatus", ReplyAction="http://tempuri.org/IDataServerWCFService/getServiceStatusResponse")]
        bool getServiceStatus();

        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getGeneralParameters", ReplyAction="http://tempuri.org/IDataServerWCFService/getGeneralParametersResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getGeneralParametersDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        System.Collections.Generic.List<GENERAL_PARAMETER> getGeneralParameters();
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getGeneralParameter", ReplyAction="http://tempuri.org/IDataServerWCFService/getGeneralParameterResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getGeneralParameterDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        GENERAL_PARAMETER getGeneralParameter(long id);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/updateGeneralParameter", ReplyAction="http://tempuri.org/IDataServerWCFService/updateGeneralParameterResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/updateGeneralParameterDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        void updateGeneralParameter(GENERAL_PARAMETER generalParameter);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/addGeneralParameter", ReplyAction="http://tempuri.org/IDataServerWCFService/addGeneralParameterResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/addGeneralParameterDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        void addGeneralParameter(GENERAL_PARAMETER generalParameter);

        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/deleteGeneralParameter", ReplyAction="http://tempuri.org/IDataServerWCFService/deleteGeneralParameterResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/deleteGeneralParameterDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        void deleteGeneralParameter(GENERAL_PARAMETER generalParameter);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/deleteGeneralParameterByID", ReplyAction="http://tempuri.org/IDataServerWCFService/deleteGeneralParameterByIDResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/deleteGeneralParameterByIDDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        void deleteGeneralParameterByID(long id);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getDataServerVersion", ReplyAction="http://tempuri.org/IDataServerWCFService/getDataServerVersionResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getDataServerVersionDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        VersionInformation getDataServerVersion();
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getDataServerType", ReplyAction="http://tempuri.org/IDataServerWCFService/getDataServerTypeResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getDataServerTypeDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        string getDataServerType();
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getPartAttributes", ReplyAction="http://tempuri.org/IDataServerWCFService/getPartAttributesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getPartAttributesDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        System.Collections.Generic.List<string> getPartAttributes(long theoreticalPartID);

        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getTheoreticalData", ReplyAction="http://tempuri.org/IDataServerWCFService/getTheoreticalDataResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getTheoreticalDataDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        THEORETICAL_PART getTheoreticalData(long id);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/updateTheoreticalData", ReplyAction="http://tempuri.org/IDataServerWCFService/updateTheoreticalDataResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/updateTheoreticalDataDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        void updateTheoreticalData(THEORETICAL_PART theoreticalPart);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/addTheoreticalData", ReplyAction="http://tempuri.org/IDataServerWCFService/addTheoreticalDataResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/addTheoreticalDataDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        long addTheoreticalData(THEORETICAL_PART theoreticalPart);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/deleteTheoreticalData", ReplyAction="http://tempuri.org/IDataServerWCFService/deleteTheoreticalDataResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/deleteTheoreticalDataDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        void deleteTheoreticalData(long id);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/addTheoreticalBinary", ReplyAction="http://tempuri.org/IDataServerWCFService/addTheoreticalBinaryResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/addTheoreticalBinaryDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        void addTheoreticalBinary(string partName, string revision, byte[] binary, string binaryName, string binaryType);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getTheoreticalBinary", ReplyAction="http://tempuri.org/IDataServerWCFService/getTheoreticalBinaryResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getTheoreticalBinaryDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        byte[] getTheoreticalBinary(string partName, string revision, string binaryName, ref string binaryType);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getTheoreticalBinaryByID", ReplyAction="http://tempuri.org/IDataServerWCFService/getTheoreticalBinaryByIDResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getTheoreticalBinaryByIDDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        byte[] getTheoreticalBinaryByID(long theoreticalBinaryID);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getPartInfoList", ReplyAction="http://tempuri.org/IDataServerWCFService/getPartInfoListResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getPartInfoListDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        System.Collections.Generic.List<PartInfo> getPartInfoList(string partName, bool includeImage);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getPartInfoImageByID", ReplyAction="http://tempuri.org/IDataServerWCFService/getPartInfoImageByIDResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getPartInfoImageByIDDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        PartInfo getPartInfoImageByID(long id);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getPartInfoByName", ReplyAction="http://tempuri.org/IDataServerWCFService/getPartInfoByNameResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getPartInfoByNameDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        System.Collections.Generic.List<PartInfo> getPartInfoByName(string partName);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getPartListImages", ReplyAction="http://tempuri.org/IDataServerWCFService/getPartListImagesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getPartListImagesDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        System.Collections.Generic.List<PartInfo> getPartListImages(string partName);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/updatePartImage", ReplyAction="http://tempuri.org/IDataServerWCFService/updatePartImageResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/updatePartImageDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        void updatePartImage(PartInfo partInfo);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/deletePartImage", ReplyAction="http://tempuri.org/IDataServerWCFService/deletePartImageResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/deletePartImageDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        void deletePartImage(long id);

        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getPartImage", ReplyAction="http://tempuri.org/IDataServerWCFService/getPartImageResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getPartImageDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        DataServerBinary getPartImage(string partName, string revision);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getTheoreticalPartIdByGuid", ReplyAction="http://tempuri.org/IDataServerWCFService/getTheoreticalPartIdByGuidResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getTheoreticalPartIdByGuidDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        long getTheoreticalPartIdByGuid(string guid);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getMeasuredData", ReplyAction="http://tempuri.org/IDataServerWCFService/getMeasuredDataResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getMeasuredDataDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        MEASURED_PART getMeasuredData(long id);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/deleteMeasuredData", ReplyAction="http://tempuri.org/IDataServerWCFService/deleteMeasuredDataResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/deleteMeasuredDataDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        void deleteMeasuredData(long id);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/addMeasuredData", ReplyAction="http://tempuri.org/IDataServerWCFService/addMeasuredDataResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/addMeasuredDataDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        long addMeasuredData(MEASURED_PART measuredPart);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/updateMeasuredData", ReplyAction="http://tempuri.org/IDataServerWCFService/updateMeasuredDataResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/updateMeasuredDataDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        void updateMeasuredData(MEASURED_PART measuredPart);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/addData", ReplyAction="http://tempuri.org/IDataServerWCFService/addDataResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/addDataDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        long addData(DataInfo dataInfo);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/startTransaction", ReplyAction="http://tempuri.org/IDataServerWCFService/startTransactionResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/startTransactionDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        long startTransaction(DataInfo dataInfo);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/addTransactionData", ReplyAction="http://tempuri.org/IDataServerWCFService/addTransactionDataResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/addTransactionDataDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        void addTransactionData(DataInfo dataInfo);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/endTransaction", ReplyAction="http://tempuri.org/IDataServerWCFService/endTransactionResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/endTransactionDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        long endTransaction(DataInfo dataInfo);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getFeatureTrendList", ReplyAction="http://tempuri.org/IDataServerWCFService/getFeatureTrendListResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getFeatureTrendListDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        System.Collections.Generic.List<MEASURED_FEATURE> getFeatureTrendList(string featureName, int numTransactions, string cell);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getTransactionInfo", ReplyAction="http://tempuri.org/IDataServerWCFService/getTransactionInfoResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getTransactionInfoDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        System.Collections.Generic.List<TransactionInfo> getTransactionInfo(TransactionCriteria transactionParams);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getApplicationSources", ReplyAction="http://tempuri.org/IDataServerWCFService/getApplicationSourcesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getApplicationSourcesDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        System.Collections.Generic.List<RENVATECSource> getApplicationSources();
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getTransactionData", ReplyAction="http://tempuri.org/IDataServerWCFService/getTransactionDataResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getTransactionDataDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        System.Collections.Generic.List<RENVATECTransaction> getTransactionData(System.Collections.Generic.List<long> transactionIDs, System.Collections.Generic.List<string> partAttributes);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getLastTransaction", ReplyAction="http://tempuri.org/IDataServerWCFService/getLastTransactionResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getLastTransactionDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        TransactionInfo getLastTransaction(string cell);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getPreviousTransaction", ReplyAction="http://tempuri.org/IDataServerWCFService/getPreviousTransactionResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getPreviousTransactionDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        TransactionInfo getPreviousTransaction(TransactionInfo info);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getNextTransaction", ReplyAction="http://tempuri.org/IDataServerWCFService/getNextTransactionResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getNextTransactionDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        TransactionInfo getNextTransaction(TransactionInfo info);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/addMeasuredBinary", ReplyAction="http://tempuri.org/IDataServerWCFService/addMeasuredBinaryResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/addMeasuredBinaryDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        void addMeasuredBinary(long measuredPartID, byte[] binary, string binaryName, string binaryType);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getMeasuredBinary", ReplyAction="http://tempuri.org/IDataServerWCFService/getMeasuredBinaryResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getMeasuredBinaryDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        byte[] getMeasuredBinary(long measuredPartID, string binaryName, ref string binaryType);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/binaryDataExists", ReplyAction="http://tempuri.org/IDataServerWCFService/binaryDataExistsResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/binaryDataExistsDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        bool binaryDataExists(string partName, string revision, string binaryType);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getMeasuredBinaryByID", ReplyAction="http://tempuri.org/IDataServerWCFService/getMeasuredBinaryByIDResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getMeasuredBinaryByIDDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        byte[] getMeasuredBinaryByID(long measuredBinaryID);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getVodMetaData", ReplyAction="http://tempuri.org/IDataServerWCFService/getVodMetaDataResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getVodMetaDataDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        VodMetaData getVodMetaData(VodCriteria vodCriteria);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getMeasuredRawData", ReplyAction="http://tempuri.org/IDataServerWCFService/getMeasuredRawDataResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getMeasuredRawDataDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        System.Collections.Generic.List<MEASURED_RAW_DATA> getMeasuredRawData(long measuredFeatureID);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/freeTextSearch", ReplyAction="http://tempuri.org/IDataServerWCFService/freeTextSearchResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/freeTextSearchDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        System.Collections.Generic.List<MeasurementCycle> freeTextSearch(string cell, string searchText, System.DateTimeOffset startDateTime, System.DateTimeOffset endDateTime, ref StatusInformation status);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/freeTextSearchByBundle", ReplyAction="http://tempuri.org/IDataServerWCFService/freeTextSearchByBundleResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/freeTextSearchByBundleDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        System.Collections.Generic.List<MeasurementCycle> freeTextSearchByBundle(string cell, string searchText, System.DateTimeOffset startDateTime, System.DateTimeOffset endDateTime, string partName, string bundleSetup, ref StatusInformation status);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getComments", ReplyAction="http://tempuri.org/IDataServerWCFService/getCommentsResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getCommentsDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        System.Collections.Generic.List<Comment1> getComments(CycleInfo cycleInfo, ref StatusInformation status);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/addComment", ReplyAction="http://tempuri.org/IDataServerWCFService/addCommentResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/addCommentDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        StatusInformation addComment(CycleInfo cycleInfo, string comment);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getCycleLast", ReplyAction="http://tempuri.org/IDataServerWCFService/getCycleLastResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getCycleLastDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        CycleInfo getCycleLast(string cellInformation, ref StatusInformation status);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getCyclePriorTo", ReplyAction="http://tempuri.org/IDataServerWCFService/getCyclePriorToResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getCyclePriorToDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        CycleInfo getCyclePriorTo(CycleInfo cycleInfo, ref StatusInformation status);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getCyclePostTo", ReplyAction="http://tempuri.org/IDataServerWCFService/getCyclePostToResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getCyclePostToDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        CycleInfo getCyclePostTo(CycleInfo cycleInfo, ref StatusInformation status);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getFeatures", ReplyAction="http://tempuri.org/IDataServerWCFService/getFeaturesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getFeaturesDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        string getFeatures(CycleInfo cycleInfo, ref StatusInformation status);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getFeaturesObject", ReplyAction="http://tempuri.org/IDataServerWCFService/getFeaturesObjectResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getFeaturesObjectDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        ResultFile getFeaturesObject(CycleInfo cycleInfo, ref StatusInformation status);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getFeature", ReplyAction="http://tempuri.org/IDataServerWCFService/getFeatureResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getFeatureDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        string getFeature(CycleInfo cycleInfo, ref StatusInformation status, string featureName);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getFeatureObject", ReplyAction="http://tempuri.org/IDataServerWCFService/getFeatureObjectResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getFeatureObjectDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        ResultFile getFeatureObject(CycleInfo cycleInfo, ref StatusInformation status, string featureName);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getVersion", ReplyAction="http://tempuri.org/IDataServerWCFService/getVersionResponse")]
        VersionInfo getVersion();
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getStatistics", ReplyAction="http://tempuri.org/IDataServerWCFService/getStatisticsResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getStatisticsDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        CycleStatistics getStatistics(CycleInfo cycleInfo, StatisticsMode mode, ref StatusInformation status);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/insertXmlAfterMeasurement", ReplyAction="http://tempuri.org/IDataServerWCFService/insertXmlAfterMeasurementResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/insertXmlAfterMeasurementDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        StatusInformation insertXmlAfterMeasurement(string completeCycleXml);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/startSend", ReplyAction="http://tempuri.org/IDataServerWCFService/startSendResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/startSendDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        StatusInformation startSend(string startSendXml);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/addFeature", ReplyAction="http://tempuri.org/IDataServerWCFService/addFeatureResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/addFeatureDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        StatusInformation addFeature(string addFeatureXml);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/sendEnd", ReplyAction="http://tempuri.org/IDataServerWCFService/sendEndResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/sendEndDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        StatusInformation sendEnd(string sendEndXml);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/sendCtn", ReplyAction="http://tempuri.org/IDataServerWCFService/sendCtnResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/sendCtnDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        StatusInformation sendCtn(byte[] binary, string model, string version);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/deleteMeasurementCycle", ReplyAction="http://tempuri.org/IDataServerWCFService/deleteMeasurementCycleResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/deleteMeasurementCycleDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        StatusInformation deleteMeasurementCycle(string deleteHeaderXml);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getCtn", ReplyAction="http://tempuri.org/IDataServerWCFService/getCtnResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getCtnDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        byte[] getCtn(string model, string version, ref StatusInformation status);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/checkCtn", ReplyAction="http://tempuri.org/IDataServerWCFService/checkCtnResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/checkCtnDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        bool checkCtn(string model, string version, ref StatusInformation status);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/listCtns", ReplyAction="http://tempuri.org/IDataServerWCFService/listCtnsResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/listCtnsDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        System.Collections.Generic.List<CtnInfo> listCtns(string model, ref StatusInformation status);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/sendExternalData", ReplyAction="http://tempuri.org/IDataServerWCFService/sendExternalDataResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/sendExternalDataDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        StatusInformation sendExternalData(byte[] binary, CycleInfo cycleInfo, string description, DataType dataType);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getExternalData", ReplyAction="http://tempuri.org/IDataServerWCFService/getExternalDataResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getExternalDataDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        byte[] getExternalData(CycleInfo cycleInfo, string description, ref StatusInformation status, ref DataType dataType);

        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getHistoricalStatistics", ReplyAction="http://tempuri.org/IDataServerWCFService/getHistoricalStatisticsResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getHistoricalStatisticsDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        CycleStatistics getHistoricalStatistics(string cellInformation, HistoricalStatisticsMode mode, ref int numCycles, ref StatusInformation status);

        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getHistoricalStatisticsByBundle", ReplyAction="http://tempuri.org/IDataServerWCFService/getHistoricalStatisticsByBundleResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getHistoricalStatisticsByBundleDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        CycleStatistics getHistoricalStatisticsByBundle(string cellInformation, HistoricalStatisticsMode mode, ref int numCycles, string partName, string bundleSetup, ref StatusInformation status);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getRankedStatistics", ReplyAction="http://tempuri.org/IDataServerWCFService/getRankedStatisticsResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getRankedStatisticsDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        System.Collections.Generic.List<RankedStatistic> getRankedStatistics(string cellName, string partName, StatisticsMode mode, StatisticFocus statisticFocus, int numberOfCycles, int numberOfStatistics, ref StatusInformation status, string featureName);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getRankedStatisticsByBundle", ReplyAction="http://tempuri.org/IDataServerWCFService/getRankedStatisticsByBundleResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getRankedStatisticsByBundleDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        System.Collections.Generic.List<RankedStatistic> getRankedStatisticsByBundle(string cellName, string partName, StatisticsMode mode, StatisticFocus statisticFocus, int numberOfCycles, int numberOfStatistics, string featureName, string bundleSetup, ref StatusInformation status);

        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getMeasurementTrend", ReplyAction="http://tempuri.org/IDataServerWCFService/getMeasurementTrendResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getMeasurementTrendDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        System.Collections.Generic.List<TrendData> getMeasurementTrend(TrendRequest trendRequest, string cellInformation, ref int numCycle, ref StatusInformation status);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getMeasurementTrendByBundle", ReplyAction="http://tempuri.org/IDataServerWCFService/getMeasurementTrendByBundleResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getMeasurementTrendByBundleDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        System.Collections.Generic.List<TrendData> getMeasurementTrendByBundle(TrendRequest trendRequest, string cellInformation, ref int numCycle, string partName, string bundleSetup, ref StatusInformation status);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getTopStatistics", ReplyAction="http://tempuri.org/IDataServerWCFService/getTopStatisticsResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getTopStatisticsDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        System.Collections.Generic.List<TopStatistic> getTopStatistics(string cell, StatisticsMode mode, CycleStatus statusType, ref int numCycle, ref int topNum, ref StatusInformation status);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getTopStatisticsByBundle", ReplyAction="http://tempuri.org/IDataServerWCFService/getTopStatisticsByBundleResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getTopStatisticsByBundleDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        System.Collections.Generic.List<TopStatistic> getTopStatisticsByBundle(string cell, StatisticsMode mode, CycleStatus statusType, ref int numCycle, ref int topNum, string partName, string bundleSetup, ref StatusInformation status);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/checkDataServerConnection", ReplyAction="http://tempuri.org/IDataServerWCFService/checkDataServerConnectionResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/checkDataServerConnectionDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        StatusInformation checkDataServerConnection();
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/loadHubs", ReplyAction="http://tempuri.org/IDataServerWCFService/loadHubsResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/loadHubsDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        void loadHubs(System.Collections.Generic.List<HubData> hubData);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/addPulseMeasurement", ReplyAction="http://tempuri.org/IDataServerWCFService/addPulseMeasurementResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/addPulseMeasurementDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        void addPulseMeasurement(PulseMeasurement pulseMeasurement);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/addPulseMeasurementBatch", ReplyAction="http://tempuri.org/IDataServerWCFService/addPulseMeasurementBatchResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/addPulseMeasurementBatchDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        int addPulseMeasurementBatch(System.Collections.Generic.List<PulseMeasurement> pulseMeasurements);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getSensorData", ReplyAction="http://tempuri.org/IDataServerWCFService/getSensorDataResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getSensorDataDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        System.Collections.Generic.List<PulseMeasurement> getSensorData(System.Guid sensorGuid, System.DateTime startDate, System.DateTime endDate);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getSensorSettings", ReplyAction="http://tempuri.org/IDataServerWCFService/getSensorSettingsResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getSensorSettingsDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        SensorSettings getSensorSettings(System.Guid sensorGuid);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getSensorSettingsByID", ReplyAction="http://tempuri.org/IDataServerWCFService/getSensorSettingsByIDResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getSensorSettingsByIDDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        System.Collections.Generic.List<SensorSettings> getSensorSettingsByID(System.Guid hubGuid);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/addPulseEvents", ReplyAction="http://tempuri.org/IDataServerWCFService/addPulseEventsResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/addPulseEventsDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        void addPulseEvents(System.Guid hubGuid, System.Collections.Generic.List<RENVATECPulseEvent> events);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getLatestHubEvents", ReplyAction="http://tempuri.org/IDataServerWCFService/getLatestHubEventsResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getLatestHubEventsDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        System.Collections.Generic.List<HubPulseEvent> getLatestHubEvents(System.Collections.Generic.List<System.Guid> hubIDs, System.Collections.Generic.List<int> eventIDs, int numEvents);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getHubEventsByDate", ReplyAction="http://tempuri.org/IDataServerWCFService/getHubEventsByDateResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getHubEventsByDateDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        System.Collections.Generic.List<HubPulseEvent> getHubEventsByDate(System.Collections.Generic.List<System.Guid> hubIDs, System.Collections.Generic.List<int> eventIDs, System.Nullable<System.DateTime> startDate, System.Nullable<System.DateTime> endDate);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getSensorStates", ReplyAction="http://tempuri.org/IDataServerWCFService/getSensorStatesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getSensorStatesDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        System.Collections.Generic.List<SensorState> getSensorStates(System.Collections.Generic.List<System.Guid> sensorGuids);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IDataServerWCFService/getHubs", ReplyAction="http://tempuri.org/IDataServerWCFService/getHubsResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(DataServerFault), Action="http://tempuri.org/IDataServerWCFService/getHubsDataServerFaultFault", Name="DataServerFault", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
        System.Collections.Generic.List<HubData> getHubs();
    }
}
