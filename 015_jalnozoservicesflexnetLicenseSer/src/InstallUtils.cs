using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using jalnozo.services.flexnet.LicenseService;

namespace jalnozo.services.flexnet.LicenseService
{
    using System;
    using System.CodeDom.Compiler;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Xml.Serialization;

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class getFulfillmentCountResponseDataType
    {
        
        private string countField;

        [XmlElement(DataType="integer")]
        public string count
        {
            get
            {
                return this.countField;
            }
            set
            {
                this.countField = value;
            }
        }
    }
    
    [Serializable()]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations"), GeneratedCode("wsdl", "4.0.30319.33440")]
    public class getFulfillmentCountResponseType
    {
        
        private StatusInfoType statusInfoField;
        
        private getFulfillmentCountResponseDataType responseDataField;
        
        public StatusInfoType statusInfo
        {
            get
            {
                return this.statusInfoField;
            }
            set
            {
                this.statusInfoField = value;
            }
        }
        
        public getFulfillmentCountResponseDataType responseData
        {
            get
            {
                return this.responseDataField;
            }
            set
            {
                this.responseDataField = value;
            }
        }
    }

    [Serializable()]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations"), GeneratedCode("wsdl", "4.0.30319.33440")]
    public class getFulfillmentsQueryResponseType
    {
        
        private StatusInfoType statusInfoField;
        
        private fulfillmentDataType[] responseDataField;
        
        public StatusInfoType statusInfo
        {
            get
            {
                return this.statusInfoField;
            }
            set
            {
                this.statusInfoField = value;
            }
        }
        
        [XmlArrayItem("fulfillment", IsNullable=false)]
        public fulfillmentDataType[] responseData
        {
            get
            {
                return this.responseDataField;
            }
            set
            {
                this.responseDataField = value;
            }
        }
    }

    [Serializable()]
    [DebuggerStepThrough(), XmlType(Namespace="urn:com.macrovision:flexnet/operations"), DesignerCategory("code"), GeneratedCode("wsdl", "4.0.30319.33440")]
    public class customAttributeQueryType
    {
        
        private string attributeNameField;
        
        private SimpleQueryType stringValueField;
        
        private NumberQueryType numberValueField;
        
        private DateQueryType dateValueField;
        
        private bool booleanValueField;
        
        private bool booleanValueFieldSpecified;
        
        public string attributeName
        {
            get
            {
                return this.attributeNameField;
            }
            set
            {
                this.attributeNameField = value;
            }
        }
        
        public SimpleQueryType stringValue
        {
            get
            {
                return this.stringValueField;
            }
            set
            {
                this.stringValueField = value;
            }
        }
        
        public NumberQueryType numberValue
        {
            get
            {
                return this.numberValueField;
            }
            set
            {
                this.numberValueField = value;
            }
        }
        
        public DateQueryType dateValue
        {
            get
            {
                return this.dateValueField;
            }
            set
            {
                this.dateValueField = value;
            }
        }
        
        public bool booleanValue
        {
            get
            {
                return this.booleanValueField;
            }
            set
            {
                this.booleanValueField = value;
            }
        }
        
        [XmlIgnore()]
        public bool booleanValueSpecified
        {
            get
            {
                return this.booleanValueFieldSpecified;
            }
            set
            {
                this.booleanValueFieldSpecified = value;
            }
        }
    }

    [Serializable()]
    [XmlType(Namespace="urn:com.macrovision:flexnet/operations"), DebuggerStepThrough(), DesignerCategory("code"), GeneratedCode("wsdl", "4.0.30319.33440")]
    public class getFulfillmentsQueryRequestType
    {
        
        private fulfillmentsQueryParametersType queryParamsField;
        
        private string pageNumberField;
        
        private string batchSizeField;
        
        private bool includeLicenseTextField;
        
        private bool includeLicenseTextFieldSpecified;
        
        private bool includeConsolidatedHostLicenseField;

        private bool includeConsolidatedHostLicenseFieldSpecified;
        
        public fulfillmentsQueryParametersType queryParams
        {
            get
            {
                return this.queryParamsField;
            }
            set
            {
                this.queryParamsField = value;
            }
        }
        
        [XmlElement(DataType="integer", IsNullable=true)]
        public string pageNumber
        {
            get
            {
                return this.pageNumberField;
            }
            set
            {
                this.pageNumberField = value;
            }
        }
        
        [XmlElement(DataType="integer", IsNullable=true)]
        public string batchSize
        {
            get
            {
                return this.batchSizeField;
            }
            set
            {
                this.batchSizeField = value;
            }
        }
        
        public bool includeLicenseText
        {
            get
            {
                return this.includeLicenseTextField;
            }
            set
            {
                this.includeLicenseTextField = value;
            }
        }
        
        [XmlIgnore()]
        public bool includeLicenseTextSpecified
        {
            get
            {
                return this.includeLicenseTextFieldSpecified;
            }
            set
            {
                this.includeLicenseTextFieldSpecified = value;
            }
        }
        
        public bool includeConsolidatedHostLicense
        {
            get
            {
                return this.includeConsolidatedHostLicenseField;
            }
            set
            {
                this.includeConsolidatedHostLicenseField = value;
            }
        }
        
        [XmlIgnore()]
        public bool includeConsolidatedHostLicenseSpecified
        {
            get
            {
                return this.includeConsolidatedHostLicenseFieldSpecified;
            }
            set
            {
                this.includeConsolidatedHostLicenseFieldSpecified = value;
            }
        }
    }
    
    [Serializable()]
    [DebuggerStepThrough(), GeneratedCode("wsdl", "4.0.30319.33440"), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class getFulfillmentPropertiesRequestType
    {
        
        private fulfillmentsQueryParametersType queryParamsField;
        
        private fulfillmentResponseConfigRequestType fulfillmentResponseConfigField;
        
        private string batchSizeField;
        
        private string pageNumberField;
        
        public fulfillmentsQueryParametersType queryParams
        {
            get
            {
                return this.queryParamsField;
            }
            set
            {
                this.queryParamsField = value;
            }
        }
        
        public fulfillmentResponseConfigRequestType fulfillmentResponseConfig
        {
            get
            {
                return this.fulfillmentResponseConfigField;
            }
            set
            {
                this.fulfillmentResponseConfigField = value;
            }
        }
        
        [XmlElement(DataType="integer")]
        public string batchSize
        {
            get
            {
                return this.batchSizeField;
            }
            set
            {
                this.batchSizeField = value;
            }
        }
        
        [XmlElement(DataType="integer")]
        public string pageNumber
        {
            get
            {
                return this.pageNumberField;
            }
            set
            {
                this.pageNumberField = value;
            }
        }
    }

    [Serializable()]
    [DebuggerStepThrough(), XmlType(Namespace="urn:com.macrovision:flexnet/operations"), GeneratedCode("wsdl", "4.0.30319.33440"), DesignerCategory("code")]
    public class DateQueryType
    {
        
        private System.DateTime valueField;
        
        private datedSearchType searchTypeField;
        
        [XmlElement(DataType="date")]
        public System.DateTime value
        {
            get
            {
                return this.valueField;
            }
            set
            {
                this.valueField = value;
            }
        }
        
        public datedSearchType searchType
        {
            get
            {
                return this.searchTypeField;
            }
            set
            {
                this.searchTypeField = value;
            }
        }
    }
}

[DebuggerStepThrough(), GeneratedCode("wsdl", "4.0.30319.33440"), DesignerCategory("code")]
public class GetFulfillmentCountCompletedEventArgs : AsyncCompletedEventArgs
{
    
    private object[] results;
    
    internal GetFulfillmentCountCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
            base(exception, cancelled, userState)
    {
        this.results = results;
    }
    
    public getFulfillmentCountResponseType _Deleted
    {
        get
        {
            base.RaiseExceptionIfNecessary();
            return ((getFulfillmentCountResponseType)(this.results[0]));
        }
    }
}

[DebuggerStepThrough(), GeneratedCode("wsdl", "4.0.30319.33440"), DesignerCategory("code")]
public class GetFulfillmentsQueryCompletedEventArgs : AsyncCompletedEventArgs
{
    
    private object[] results;
    
    internal GetFulfillmentsQueryCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
            base(exception, cancelled, userState)
    {
        this.results = results;
    }
    
    public getFulfillmentsQueryResponseType _Deleted
    {
        get
        {
            base.RaiseExceptionIfNecessary();
            return ((getFulfillmentsQueryResponseType)(this.results[0]));
        }
    }
}

[DesignerCategory("code"), DebuggerStepThrough(), GeneratedCode("wsdl", "4.0.30319.33440")]
public class GetFulfillmentPropertiesCompletedEventArgs : AsyncCompletedEventArgs
{
    
    private object[] results;
    
    internal GetFulfillmentPropertiesCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
            base(exception, cancelled, userState)
    {
        this.results = results;
    }
    
    public getFulfillmentPropertiesResponseType _Deleted
    {
        get
        {
            base.RaiseExceptionIfNecessary();
            return ((getFulfillmentPropertiesResponseType)(this.results[0]));
        }
    }
}

[DesignerCategory("code"), DebuggerStepThrough(), GeneratedCode("wsdl", "4.0.30319.33440")]
public class GetFulfillmentAttributesCompletedEventArgs : AsyncCompletedEventArgs
{
    
    private object[] results;
    
    internal GetFulfillmentAttributesCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
            base(exception, cancelled, userState)
    {
        this.results = results;
    }
    
    public getFulfillmentAttributesResponseType _Deleted
    {
        get
        {
            base.RaiseExceptionIfNecessary();
            return ((getFulfillmentAttributesResponseType)(this.results[0]));
        }
    }
}

[DesignerCategory("code"), GeneratedCode("wsdl", "4.0.30319.33440"), DebuggerStepThrough()]
public class GetHostAttributesCompletedEventArgs : AsyncCompletedEventArgs
{
    
    private object[] results;
    
    internal GetHostAttributesCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
            base(exception, cancelled, userState)
    {
        this.results = results;
    }
    
    public getHostAttributesResponseType _Deleted
    {
        get
        {
            base.RaiseExceptionIfNecessary();
            return ((getHostAttributesResponseType)(this.results[0]));
        }
    }
}

[GeneratedCode("wsdl", "4.0.30319.33440"), DebuggerStepThrough(), DesignerCategory("code")]
public class CreateFulfillmentCompletedEventArgs : AsyncCompletedEventArgs
{
    
    private object[] results;
    
    internal CreateFulfillmentCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
            base(exception, cancelled, userState)
    {
        this.results = results;
    }
    
    public createFulfillmentResponseType _Deleted
    {
        get
        {
            base.RaiseExceptionIfNecessary();
            return ((createFulfillmentResponseType)(this.results[0]));
        }
    }
}

[GeneratedCode("wsdl", "4.0.30319.33440"), DebuggerStepThrough(), DesignerCategory("code")]
public class CreateFulfillmentAsyncCompletedEventArgs : AsyncCompletedEventArgs
{
    
    private object[] results;
    
    internal CreateFulfillmentAsyncCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
            base(exception, cancelled, userState)
    {
        this.results = results;
    }
    
    public createFulfillmentResponseType _Deleted
    {
        get
        {
            base.RaiseExceptionIfNecessary();
            return ((createFulfillmentResponseType)(this.results[0]));
        }
    }
}

[DesignerCategory("code"), GeneratedCode("wsdl", "4.0.30319.33440"), DebuggerStepThrough()]
public class ActivateShortCodeCompletedEventArgs : AsyncCompletedEventArgs
{
    
    private object[] results;
    
    internal ActivateShortCodeCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
            base(exception, cancelled, userState)
    {
        this.results = results;
    }
    
    public activateShortCodeResponseType _Deleted
    {
        get
        {
            base.RaiseExceptionIfNecessary();
            return ((activateShortCodeResponseType)(this.results[0]));
        }
    }
}

[DebuggerStepThrough(), GeneratedCode("wsdl", "4.0.30319.33440"), DesignerCategory("code")]
public class RepairShortCodeCompletedEventArgs : AsyncCompletedEventArgs
{
    
    private object[] results;
    
    internal RepairShortCodeCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
            base(exception, cancelled, userState)
    {
        this.results = results;
    }
    
    public repairShortCodeResponseType _Deleted
    {
        get
        {
            base.RaiseExceptionIfNecessary();
            return ((repairShortCodeResponseType)(this.results[0]));
        }
    }
}

[GeneratedCode("wsdl", "4.0.30319.33440"), DebuggerStepThrough(), DesignerCategory("code")]
public class ReturnShortCodeCompletedEventArgs : AsyncCompletedEventArgs
{
    
    private object[] results;
    
    internal ReturnShortCodeCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
            base(exception, cancelled, userState)
    {
        this.results = results;
    }
    
    public returnShortCodeResponseType _Deleted
    {
        get
        {
            base.RaiseExceptionIfNecessary();
            return ((returnShortCodeResponseType)(this.results[0]));
        }
    }
}

[DebuggerStepThrough(), DesignerCategory("code"), GeneratedCode("wsdl", "4.0.30319.33440")]
public class ReturnFulfillmentCompletedEventArgs : AsyncCompletedEventArgs
{
    
    private object[] results;
    
    internal ReturnFulfillmentCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
            base(exception, cancelled, userState)
    {
        this.results = results;
    }
    
    public returnFulfillmentResponseType _Deleted
    {
        get
        {
            base.RaiseExceptionIfNecessary();
            return ((returnFulfillmentResponseType)(this.results[0]));
        }
    }
}

[GeneratedCode("wsdl", "4.0.30319.33440"), DesignerCategory("code"), DebuggerStepThrough()]
public class RehostFulfillmentCompletedEventArgs : AsyncCompletedEventArgs
{
    
    private object[] results;
    
    internal RehostFulfillmentCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
            base(exception, cancelled, userState)
    {
        this.results = results;
    }
    
    public rehostFulfillmentResponseType _Deleted
    {
        get
        {
            base.RaiseExceptionIfNecessary();
            return ((rehostFulfillmentResponseType)(this.results[0]));
        }
    }
}

[DebuggerStepThrough(), DesignerCategory("code"), GeneratedCode("wsdl", "4.0.30319.33440")]
public class RepairFulfillmentCompletedEventArgs : AsyncCompletedEventArgs
{
    
    private object[] results;
    
    internal RepairFulfillmentCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
            base(exception, cancelled, userState)
    {
        this.results = results;
    }
    
    public repairFulfillmentResponseType _Deleted
    {
        get
        {
            base.RaiseExceptionIfNecessary();
            return ((repairFulfillmentResponseType)(this.results[0]));
        }
    }
}

[DebuggerStepThrough(), DesignerCategory("code"), GeneratedCode("wsdl", "4.0.30319.33440")]
public class EmailLicenseCompletedEventArgs : AsyncCompletedEventArgs
{
    
    private object[] results;
    
    internal EmailLicenseCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
            base(exception, cancelled, userState)
    {
        this.results = results;
    }
    
    public emailLicenseResponseType _Deleted
    {
        get
        {
            base.RaiseExceptionIfNecessary();
            return ((emailLicenseResponseType)(this.results[0]));
        }
    }
}

[GeneratedCode("wsdl", "4.0.30319.33440"), DebuggerStepThrough(), DesignerCategory("code")]
public class GetConsolidatedFulfillmentCountCompletedEventArgs : AsyncCompletedEventArgs
{
    
    private object[] results;
    
    internal GetConsolidatedFulfillmentCountCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
            base(exception, cancelled, userState)
    {
        this.results = results;
    }
    
    public getConsolidatedFulfillmentCountResponseType _Deleted
    {
        get
        {
            base.RaiseExceptionIfNecessary();
            return ((getConsolidatedFulfillmentCountResponseType)(this.results[0]));
        }
    }
}

[GeneratedCode("wsdl", "4.0.30319.33440"), DebuggerStepThrough(), DesignerCategory("code")]
public class GetConsolidatedFulfillmentsQueryCompletedEventArgs : AsyncCompletedEventArgs
{
    
    private object[] results;
    
    internal GetConsolidatedFulfillmentsQueryCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
            base(exception, cancelled, userState)
    {
        this.results = results;
    }
    
    public getConsolidatedFulfillmentsQueryResponseType _Deleted
    {
        get
        {
            base.RaiseExceptionIfNecessary();
            return ((getConsolidatedFulfillmentsQueryResponseType)(this.results[0]));
        }
    }
}

[GeneratedCode("wsdl", "4.0.30319.33440"), DebuggerStepThrough(), DesignerCategory("code")]
public class GetFmtAttributesForBatchActivationCompletedEventArgs : AsyncCompletedEventArgs
{
    
    private object[] results;
    
    internal GetFmtAttributesForBatchActivationCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
            base(exception, cancelled, userState)
    {
        this.results = results;
    }
    
    public getFmtAttributesForBatchActivationResponseType _Deleted
    {
        get
        {
            base.RaiseExceptionIfNecessary();
            return ((getFmtAttributesForBatchActivationResponseType)(this.results[0]));
        }
    }
}

[GeneratedCode("wsdl", "4.0.30319.33440"), DebuggerStepThrough(), DesignerCategory("code")]
public class CreateLicensesAsBatchCompletedEventArgs : AsyncCompletedEventArgs
{
    
    private object[] results;
    
    internal CreateLicensesAsBatchCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
            base(exception, cancelled, userState)
    {
        this.results = results;
    }
    
    public createLicensesAsBatchResponseType _Deleted
    {
        get
        {
            base.RaiseExceptionIfNecessary();
            return ((createLicensesAsBatchResponseType)(this.results[0]));
        }
    }
}

[DesignerCategory("code"), DebuggerStepThrough(), GeneratedCode("wsdl", "4.0.30319.33440")]
public class ConsolidateFulfillmentsCompletedEventArgs : AsyncCompletedEventArgs
{
    
    private object[] results;
    
    internal ConsolidateFulfillmentsCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
            base(exception, cancelled, userState)
    {
        this.results = results;
    }
    
    public consolidateFulfillmentsResponseType _Deleted
    {
        get
        {
            base.RaiseExceptionIfNecessary();
            return ((consolidateFulfillmentsResponseType)(this.results[0]));
        }
    }
}

[DebuggerStepThrough(), DesignerCategory("code"), GeneratedCode("wsdl", "4.0.30319.33440")]
public class ConsolidateFulfillmentsAsyncCompletedEventArgs : AsyncCompletedEventArgs
{
    
    private object[] results;
    
    internal ConsolidateFulfillmentsAsyncCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
            base(exception, cancelled, userState)
    {
        this.results = results;
    }
    
    public consolidateFulfillmentsResponseType _Deleted
    {
        get
        {
            base.RaiseExceptionIfNecessary();
            return ((consolidateFulfillmentsResponseType)(this.results[0]));
        }
    }
}

[GeneratedCode("wsdl", "4.0.30319.33440"), DesignerCategory("code"), DebuggerStepThrough()]
public class EmailConsolidatedLicensesCompletedEventArgs : AsyncCompletedEventArgs
{
    
    private object[] results;
    
    internal EmailConsolidatedLicensesCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
            base(exception, cancelled, userState)
    {
        this.results = results;
    }
    
    public emailConsolidatedLicensesResponseType _Deleted
    {
        get
        {
            base.RaiseExceptionIfNecessary();
            return ((emailConsolidatedLicensesResponseType)(this.results[0]));
        }
    }
}

[DebuggerStepThrough(), GeneratedCode("wsdl", "4.0.30319.33440"), DesignerCategory("code")]
public class TrustedCompletedEventArgs : AsyncCompletedEventArgs
{
    
    private object[] results;
    
    internal TrustedCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
            base(exception, cancelled, userState)
    {
        this.results = results;
    }
    
    public trustedResponseType _Deleted
    {
        get
        {
            base.RaiseExceptionIfNecessary();
            return ((trustedResponseType)(this.results[0]));
        }
    }
}

[GeneratedCode("wsdl", "4.0.30319.33440"), DebuggerStepThrough(), DesignerCategory("code")]
public class TrustedCheckCompletedEventArgs : AsyncCompletedEventArgs
{
    
    private object[] results;
    
    internal TrustedCheckCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
            base(exception, cancelled, userState)
    {
        this.results = results;
    }
    
    public trustedResponseType _Deleted
    {
        get
        {
            base.RaiseExceptionIfNecessary();
            return ((trustedResponseType)(this.results[0]));
        }
    }
}

[DebuggerStepThrough(), GeneratedCode("wsdl", "4.0.30319.33440"), DesignerCategory("code")]
public class TrustedStatusCompletedEventArgs : AsyncCompletedEventArgs
{
    
    private object[] results;
    
    internal TrustedStatusCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
            base(exception, cancelled, userState)
    {
        this.results = results;
    }
    
    public trustedResponseType _Deleted
    {
        get
        {
            base.RaiseExceptionIfNecessary();
            return ((trustedResponseType)(this.results[0]));
        }
    }
}
