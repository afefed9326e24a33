// The rest of the wsdl-generated client that was not shipped: the request/response data types that LicenseService
// names (their members are not known from the code; each serializes as its element with no content), and the
// completed-event handlers and arguments of the asynchronous calls, in the shape of those in InstallUtils.cs.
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
    public class NumberQueryType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class SimpleQueryType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class StatusInfoType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class activateLicensesRequestType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class activateLicensesResponseType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class activateShortCodeRequestType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class activateShortCodeResponseType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class advancedFulfillmentLCRequestType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class advancedFulfillmentLCResponseType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class consolidateFulfillmentsRequestType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class consolidateFulfillmentsResponseType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class createChildLineItemFulfillmentDataType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class createChildLineItemFulfillmentResponseType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class createFulfillmentDataType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class createFulfillmentResponseType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class createLicensesAsBatchRequestType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class createLicensesAsBatchResponseType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class datedSearchType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class deleteOnholdFulfillmentsRequestType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class deleteOnholdFulfillmentsResponseType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class emailConsolidatedLicensesRequestType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class emailConsolidatedLicensesResponseType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class emailLicenseRequestType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class emailLicenseResponseType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class fulfillmentDataType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class fulfillmentResponseConfigRequestType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class fulfillmentsQueryParametersType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class getConsolidatedFulfillmentCountRequestType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class getConsolidatedFulfillmentCountResponseType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class getConsolidatedFulfillmentsQueryRequestType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class getConsolidatedFulfillmentsQueryResponseType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class getFmtAttributesForBatchActivationRequestType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class getFmtAttributesForBatchActivationResponseType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class getFulfillmentAttributesRequestType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class getFulfillmentAttributesResponseType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class getFulfillmentCountRequestType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class getFulfillmentHistoryRequestType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class getFulfillmentHistoryResponseType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class getFulfillmentPropertiesResponseType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class getHostAttributesRequestType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class getHostAttributesResponseType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class rehostFulfillmentDataType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class rehostFulfillmentResponseType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class repairFulfillmentDataType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class repairFulfillmentResponseType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class repairShortCodeRequestType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class repairShortCodeResponseType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class returnFulfillmentDataType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class returnFulfillmentResponseType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class returnShortCodeRequestType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class returnShortCodeResponseType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class setLicenseRequestType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class setLicenseResponseType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class transferHostRequestType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class transferHostResponseType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class trustedRequestType
    {
    }

    [Serializable()]
    [GeneratedCode("wsdl", "4.0.30319.33440")]
    [DebuggerStepThrough(), DesignerCategory("code"), XmlType(Namespace="urn:com.macrovision:flexnet/operations")]
    public class trustedResponseType
    {
    }

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void ActivateShortCodeCompletedEventHandler(object sender, ActivateShortCodeCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void ConsolidateFulfillmentsCompletedEventHandler(object sender, ConsolidateFulfillmentsCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void CreateChildLineItemFulfillmentCompletedEventHandler(object sender, CreateChildLineItemFulfillmentCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void CreateLicenseCompletedEventHandler(object sender, CreateFulfillmentAsyncCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void CreateLicensesAsBatchAndConsolidateCompletedEventHandler(object sender, ConsolidateFulfillmentsAsyncCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void CreateLicensesAsBatchCompletedEventHandler(object sender, CreateLicensesAsBatchCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void DeleteOnholdFulfillmentsCompletedEventHandler(object sender, DeleteOnholdFulfillmentsCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void EmailConsolidatedLicensesCompletedEventHandler(object sender, EmailConsolidatedLicensesCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void EmailLicenseCompletedEventHandler(object sender, EmailLicenseCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void GetConsolidatedFulfillmentCountCompletedEventHandler(object sender, GetConsolidatedFulfillmentCountCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void GetConsolidatedFulfillmentsQueryCompletedEventHandler(object sender, GetConsolidatedFulfillmentsQueryCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void GetFulfillmentAttributesForBatchActivationCompletedEventHandler(object sender, GetFmtAttributesForBatchActivationCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void GetFulfillmentAttributesFromModelCompletedEventHandler(object sender, GetFulfillmentAttributesCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void GetFulfillmentCountCompletedEventHandler(object sender, GetFulfillmentCountCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void GetFulfillmentHistoryCompletedEventHandler(object sender, GetFulfillmentHistoryCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void GetFulfillmentPropertiesQueryCompletedEventHandler(object sender, GetFulfillmentPropertiesCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void GetFulfillmentsQueryCompletedEventHandler(object sender, GetFulfillmentsQueryCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void GetHostAttributesFromLicenseTechnologyCompletedEventHandler(object sender, GetHostAttributesCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void ManualActivationCompletedEventHandler(object sender, TrustedCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void ManualRepairCompletedEventHandler(object sender, TrustedCheckCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void ManualReturnCompletedEventHandler(object sender, TrustedStatusCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void OfflineFNPTrustedStorageActivationCompletedEventHandler(object sender, OfflineFNPTrustedStorageActivationCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void RehostLicenseCompletedEventHandler(object sender, RehostFulfillmentCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void RenewFulfillmentCompletedEventHandler(object sender, RenewFulfillmentCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void RepairLicenseCompletedEventHandler(object sender, RepairFulfillmentCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void RepairShortCodeCompletedEventHandler(object sender, RepairShortCodeCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void ReturnLicenseCompletedEventHandler(object sender, ReturnFulfillmentCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void ReturnShortCodeCompletedEventHandler(object sender, ReturnShortCodeCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void SetLicenseCompletedEventHandler(object sender, SetLicenseCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void TransferHostCompletedEventHandler(object sender, TransferHostCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void UpgradeFulfillmentCompletedEventHandler(object sender, UpgradeFulfillmentCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void UpsellFulfillmentCompletedEventHandler(object sender, UpsellFulfillmentCompletedEventArgs e);

    [GeneratedCode("wsdl", "4.0.30319.33440")]
    public delegate void VerifyCreateLicenseCompletedEventHandler(object sender, CreateFulfillmentCompletedEventArgs e);

    [DebuggerStepThrough(), GeneratedCode("wsdl", "4.0.30319.33440"), DesignerCategory("code")]
    public class CreateChildLineItemFulfillmentCompletedEventArgs : AsyncCompletedEventArgs
    {
        
        private object[] results;
        
        internal CreateChildLineItemFulfillmentCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState)
        {
            this.results = results;
        }
        
        public createChildLineItemFulfillmentResponseType _Deleted
        {
            get
            {
                base.RaiseExceptionIfNecessary();
                return ((createChildLineItemFulfillmentResponseType)(this.results[0]));
            }
        }
    }

    [DebuggerStepThrough(), GeneratedCode("wsdl", "4.0.30319.33440"), DesignerCategory("code")]
    public class DeleteOnholdFulfillmentsCompletedEventArgs : AsyncCompletedEventArgs
    {
        
        private object[] results;
        
        internal DeleteOnholdFulfillmentsCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState)
        {
            this.results = results;
        }
        
        public deleteOnholdFulfillmentsResponseType _Deleted
        {
            get
            {
                base.RaiseExceptionIfNecessary();
                return ((deleteOnholdFulfillmentsResponseType)(this.results[0]));
            }
        }
    }

    [DebuggerStepThrough(), GeneratedCode("wsdl", "4.0.30319.33440"), DesignerCategory("code")]
    public class GetFulfillmentHistoryCompletedEventArgs : AsyncCompletedEventArgs
    {
        
        private object[] results;
        
        internal GetFulfillmentHistoryCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState)
        {
            this.results = results;
        }
        
        public getFulfillmentHistoryResponseType _Deleted
        {
            get
            {
                base.RaiseExceptionIfNecessary();
                return ((getFulfillmentHistoryResponseType)(this.results[0]));
            }
        }
    }

    [DebuggerStepThrough(), GeneratedCode("wsdl", "4.0.30319.33440"), DesignerCategory("code")]
    public class OfflineFNPTrustedStorageActivationCompletedEventArgs : AsyncCompletedEventArgs
    {
        
        private object[] results;
        
        internal OfflineFNPTrustedStorageActivationCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState)
        {
            this.results = results;
        }
        
        public activateLicensesResponseType _Deleted
        {
            get
            {
                base.RaiseExceptionIfNecessary();
                return ((activateLicensesResponseType)(this.results[0]));
            }
        }
    }

    [DebuggerStepThrough(), GeneratedCode("wsdl", "4.0.30319.33440"), DesignerCategory("code")]
    public class RenewFulfillmentCompletedEventArgs : AsyncCompletedEventArgs
    {
        
        private object[] results;
        
        internal RenewFulfillmentCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState)
        {
            this.results = results;
        }
        
        public advancedFulfillmentLCResponseType _Deleted
        {
            get
            {
                base.RaiseExceptionIfNecessary();
                return ((advancedFulfillmentLCResponseType)(this.results[0]));
            }
        }
    }

    [DebuggerStepThrough(), GeneratedCode("wsdl", "4.0.30319.33440"), DesignerCategory("code")]
    public class SetLicenseCompletedEventArgs : AsyncCompletedEventArgs
    {
        
        private object[] results;
        
        internal SetLicenseCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState)
        {
            this.results = results;
        }
        
        public setLicenseResponseType _Deleted
        {
            get
            {
                base.RaiseExceptionIfNecessary();
                return ((setLicenseResponseType)(this.results[0]));
            }
        }
    }

    [DebuggerStepThrough(), GeneratedCode("wsdl", "4.0.30319.33440"), DesignerCategory("code")]
    public class TransferHostCompletedEventArgs : AsyncCompletedEventArgs
    {
        
        private object[] results;
        
        internal TransferHostCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState)
        {
            this.results = results;
        }
        
        public transferHostResponseType _Deleted
        {
            get
            {
                base.RaiseExceptionIfNecessary();
                return ((transferHostResponseType)(this.results[0]));
            }
        }
    }

    [DebuggerStepThrough(), GeneratedCode("wsdl", "4.0.30319.33440"), DesignerCategory("code")]
    public class UpgradeFulfillmentCompletedEventArgs : AsyncCompletedEventArgs
    {
        
        private object[] results;
        
        internal UpgradeFulfillmentCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState)
        {
            this.results = results;
        }
        
        public advancedFulfillmentLCResponseType _Deleted
        {
            get
            {
                base.RaiseExceptionIfNecessary();
                return ((advancedFulfillmentLCResponseType)(this.results[0]));
            }
        }
    }

    [DebuggerStepThrough(), GeneratedCode("wsdl", "4.0.30319.33440"), DesignerCategory("code")]
    public class UpsellFulfillmentCompletedEventArgs : AsyncCompletedEventArgs
    {
        
        private object[] results;
        
        internal UpsellFulfillmentCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState)
        {
            this.results = results;
        }
        
        public advancedFulfillmentLCResponseType _Deleted
        {
            get
            {
                base.RaiseExceptionIfNecessary();
                return ((advancedFulfillmentLCResponseType)(this.results[0]));
            }
        }
    }

}
