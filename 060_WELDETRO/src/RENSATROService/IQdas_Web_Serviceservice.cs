#pragma warning disable 1591

namespace WELDETRO.RENSATROService {
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2046.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Web.Services.WebServiceBindingAttribute(Name="IQdas_Web_Servicebinding", Namespace="http://tempuri.org/")]
    public partial class IQdas_Web_Serviceservice : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        private System.Threading.SendOrPostCallback GetDistributionOperationCompleted;
        
        private System.Threading.SendOrPostCallback SessionCountOperationCompleted;
        
        private System.Threading.SendOrPostCallback WebConnectOperationCompleted;
        
        private System.Threading.SendOrPostCallback WebConnectExtOperationCompleted;
        
        private System.Threading.SendOrPostCallback QuickWebConnectOperationCompleted;
        
        private System.Threading.SendOrPostCallback InterActiveWebConnectOperationCompleted;
        
        private System.Threading.SendOrPostCallback WebDisconnectOperationCompleted;
        
        private System.Threading.SendOrPostCallback ClientDisconnectOperationCompleted;
        
        private System.Threading.SendOrPostCallback OpenFileOperationCompleted;
        
        private System.Threading.SendOrPostCallback SaveToFileOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetStatResultOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetStatResultExOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetSingleValueExOperationCompleted;
        
        private System.Threading.SendOrPostCallback EvaluateAllCharsOperationCompleted;
        
        private System.Threading.SendOrPostCallback EvaluateCharOperationCompleted;
        
        private System.Threading.SendOrPostCallback SaveToDBOperationCompleted;
        
        private System.Threading.SendOrPostCallback SaveChangesToDBOperationCompleted;
        
        private System.Threading.SendOrPostCallback SetModuleOperationCompleted;
        
        private System.Threading.SendOrPostCallback SetLanguageOperationCompleted;
        
        private System.Threading.SendOrPostCallback SetEvaluationStrategyOperationCompleted;
        
        private System.Threading.SendOrPostCallback QsstatVersionOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetGlobalInfoOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetGraphicPagesOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetGraphicOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetGraphic2OperationCompleted;
        
        private System.Threading.SendOrPostCallback GetGraphicExtOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetGraphicExt2OperationCompleted;
        
        private System.Threading.SendOrPostCallback GetGraphicExt3OperationCompleted;
        
        private System.Threading.SendOrPostCallback GetGraphicExt4OperationCompleted;
        
        private System.Threading.SendOrPostCallback GetGraphicAndInfoOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetDataPositionByCoordExtOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetDataPositionByCoordExt3OperationCompleted;
        
        private System.Threading.SendOrPostCallback GetGraphArrayOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetAllInteractiveGraphicsOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetReportExtOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetReportPagesOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetPartInfoOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetCharInfoOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetValueInfoOperationCompleted;
        
        private System.Threading.SendOrPostCallback SetKeyOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetFirstChildNodeOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetNextSiblingNodeOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetQSStatTextOperationCompleted;
        
        private System.Threading.SendOrPostCallback SetPropertyOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetFirstLanguageOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetFirstLanguageExtOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetNextLanguageOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetFirstModuleOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetNextModuleOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetFirstModuleExtOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetNextModuleExtOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetFirstGraphicOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetNextGraphicOperationCompleted;
        
        private System.Threading.SendOrPostCallback SkipGraphicOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetGraphicNameOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetGraphicNameExtOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetFirstReportOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetNextReportOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetReportNameOperationCompleted;
        
        private System.Threading.SendOrPostCallback ReportFileName2NameOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetFirstEvaluationStrategyOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetNextEvaluationStrategyOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetDefaultEvaluationStrategyOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetFirstQueryNameOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetNextQueryNameOperationCompleted;
        
        private System.Threading.SendOrPostCallback LoadQueryOperationCompleted;
        
        private System.Threading.SendOrPostCallback LoadQueryExtOperationCompleted;
        
        private System.Threading.SendOrPostCallback LoadQueryExt2OperationCompleted;
        
        private System.Threading.SendOrPostCallback CreateQueryOperationCompleted;
        
        private System.Threading.SendOrPostCallback CreateQueryExtOperationCompleted;
        
        private System.Threading.SendOrPostCallback CreateQueryFromXMLOperationCompleted;
        
        private System.Threading.SendOrPostCallback AddFilterToQueryOperationCompleted;
        
        private System.Threading.SendOrPostCallback AddFilterToQueryExtOperationCompleted;
        
        private System.Threading.SendOrPostCallback AddUserGroupFilterToQueryOperationCompleted;
        
        private System.Threading.SendOrPostCallback AddSortToQueryOperationCompleted;
        
        private System.Threading.SendOrPostCallback AddPartCharacteristicListToQueryOperationCompleted;
        
        private System.Threading.SendOrPostCallback SetQueryPropertyOperationCompleted;
        
        private System.Threading.SendOrPostCallback SaveQueryOperationCompleted;
        
        private System.Threading.SendOrPostCallback ExecuteQueryOperationCompleted;
        
        private System.Threading.SendOrPostCallback ExecuteQuery_ExtOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetFirstPartQueryOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetNextPartQueryOperationCompleted;
        
        private System.Threading.SendOrPostCallback SkipPartQueryOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetFirstCharQueryOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetNextCharQueryOperationCompleted;
        
        private System.Threading.SendOrPostCallback SkipCharQueryOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetFirstValueQueryOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetNextValueQueryOperationCompleted;
        
        private System.Threading.SendOrPostCallback SkipValueQueryOperationCompleted;
        
        private System.Threading.SendOrPostCallback FreeQueryOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetFirstFilterNameOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetNextFilterNameOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetFirstFilterNameExtOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetNextFilterNameExtOperationCompleted;
        
        private System.Threading.SendOrPostCallback LoadFilterOperationCompleted;
        
        private System.Threading.SendOrPostCallback LoadFilterByIDOperationCompleted;
        
        private System.Threading.SendOrPostCallback CreateFilterFromFiltersOperationCompleted;
        
        private System.Threading.SendOrPostCallback CreateFilterOperationCompleted;
        
        private System.Threading.SendOrPostCallback CreateFilterFromSQLOperationCompleted;
        
        private System.Threading.SendOrPostCallback SaveFilterOperationCompleted;
        
        private System.Threading.SendOrPostCallback FreeFilterOperationCompleted;
        
        private System.Threading.SendOrPostCallback CreateDirectSQLOperationCompleted;
        
        private System.Threading.SendOrPostCallback ExecuteDirectSQLOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetFirstDirectSQLRowOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetNextDirectSQLRowOperationCompleted;
        
        private System.Threading.SendOrPostCallback FreeDirectSQLOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetFirstCatalogOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetNextCatalogOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetFirstSubCatalogOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetNextSubCatalogOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetFirstCatalogEntryOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetNextCatalogEntryOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetAnotherColumnOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetFirstCatalogEntryCompleteOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetNextCatalogEntryCompleteOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetFirstCatalogEntryComplete_ExtOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetNextCatalogEntryComplete_ExtOperationCompleted;
        
        private System.Threading.SendOrPostCallback RecentSerNo_FirstOperationCompleted;
        
        private System.Threading.SendOrPostCallback RecentSerNo_NextOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetFirstUserOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetNextUserOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetLTTreeOperationCompleted;
        
        private System.Threading.SendOrPostCallback SetLTEnvironmentOperationCompleted;
        
        private System.Threading.SendOrPostCallback DoActionOperationCompleted;
        
        private System.Threading.SendOrPostCallback DoAction_ExtOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetQMLasStringOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetGridInfoOperationCompleted;
        
        private System.Threading.SendOrPostCallback SetGridInfoOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetAlarmStatusforKFieldOperationCompleted;
        
        private System.Threading.SendOrPostCallback CreateReportingJobOperationCompleted;
        
        private System.Threading.SendOrPostCallback FreeReportingJobOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetFirstReportingJobNameOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetNextReportingJobNameOperationCompleted;
        
        private System.Threading.SendOrPostCallback LoadReportingJobOperationCompleted;
        
        private System.Threading.SendOrPostCallback LoadReportingJobByIDOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetReportingJobPropertiesOperationCompleted;
        
        private System.Threading.SendOrPostCallback SetReportingJobPropertiesOperationCompleted;
        
        private System.Threading.SendOrPostCallback SaveReportingJobOperationCompleted;
        
        private System.Threading.SendOrPostCallback SetReportingJobStateOperationCompleted;
        
        private System.Threading.SendOrPostCallback DeleteReportingJobByIDOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetProcessManagerTreeOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetNodeBenchmarkOperationCompleted;
        
        private System.Threading.SendOrPostCallback LoadDataOfNodeOperationCompleted;
        
        private System.Threading.SendOrPostCallback LoadOeeDataOfNodeOperationCompleted;
        
        private System.Threading.SendOrPostCallback LoadReportOfNodeOperationCompleted;
        
        private System.Threading.SendOrPostCallback ReloadRawValuesOperationCompleted;
        
        private System.Threading.SendOrPostCallback ProductLicenceFreeOperationCompleted;
        
        private System.Threading.SendOrPostCallback ProductLicenceFreeCountOperationCompleted;
        
        private System.Threading.SendOrPostCallback OccupyProductLicenceOperationCompleted;
        
        private System.Threading.SendOrPostCallback ReleaseProductLicenceOperationCompleted;

        private bool useDefaultCredentialsSetExplicitly;

        private System.ServiceModel.Channels.Binding binding;

        private System.ServiceModel.EndpointAddress remoteAddress;

        /// <summary>
        /// Initializes a new instance of <see cref="IQdas_Web_Serviceservice"/>.
        /// </summary>
        public IQdas_Web_Serviceservice() {
            this.Url = WELDETRO.Properties.Settings.Default.TorvoBex_RENSATROService_IQdas_Web_Serviceservice;
            if ((this.IsLocalFileSystemWebService(this.Url) == true)) {
                this.UseDefaultCredentials = true;
                this.useDefaultCredentialsSetExplicitly = false;
            }
            else {
                this.useDefaultCredentialsSetExplicitly = true;
            }
        }
        
        public IQdas_Web_Serviceservice(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) {
            this.binding = binding;
            this.remoteAddress = remoteAddress;
            if ((remoteAddress != null)) {
                this.Url = remoteAddress.Uri.AbsoluteUri;
            }
        }

        /// <remarks/>
        public new string Url {
            get {
                return base.Url;
            }
            set {
                if ((((this.IsLocalFileSystemWebService(base.Url) == true) 
                            && (this.useDefaultCredentialsSetExplicitly == false)) 
                            && (this.IsLocalFileSystemWebService(value) == false))) {
                    base.UseDefaultCredentials = false;
                }
                base.Url = value;
            }
        }
        
        /// <remarks/>
        public new bool UseDefaultCredentials {
            get {
                return base.UseDefaultCredentials;
            }
            set {
                base.UseDefaultCredentials = value;
                this.useDefaultCredentialsSetExplicitly = true;
            }
        }
        
        /// <remarks/>
        public event GetDistributionCompletedEventHandler GetDistributionCompleted;
        
        /// <remarks/>
        public event SessionCountCompletedEventHandler SessionCountCompleted;
        
        /// <remarks/>
        public event WebConnectCompletedEventHandler WebConnectCompleted;
        
        /// <remarks/>
        public event WebConnectExtCompletedEventHandler WebConnectExtCompleted;
        
        /// <remarks/>
        public event QuickWebConnectCompletedEventHandler QuickWebConnectCompleted;
        
        /// <remarks/>
        public event InterActiveWebConnectCompletedEventHandler InterActiveWebConnectCompleted;
        
        /// <remarks/>
        public event WebDisconnectCompletedEventHandler WebDisconnectCompleted;
        
        /// <remarks/>
        public event ClientDisconnectCompletedEventHandler ClientDisconnectCompleted;
        
        /// <remarks/>
        public event OpenFileCompletedEventHandler OpenFileCompleted;
        
        /// <remarks/>
        public event SaveToFileCompletedEventHandler SaveToFileCompleted;
        
        /// <remarks/>
        public event GetStatResultCompletedEventHandler GetStatResultCompleted;
        
        /// <remarks/>
        public event GetStatResultExCompletedEventHandler GetStatResultExCompleted;
        
        /// <remarks/>
        public event GetSingleValueExCompletedEventHandler GetSingleValueExCompleted;
        
        /// <remarks/>
        public event EvaluateAllCharsCompletedEventHandler EvaluateAllCharsCompleted;
        
        /// <remarks/>
        public event EvaluateCharCompletedEventHandler EvaluateCharCompleted;
        
        /// <remarks/>
        public event SaveToDBCompletedEventHandler SaveToDBCompleted;
        
        /// <remarks/>
        public event SaveChangesToDBCompletedEventHandler SaveChangesToDBCompleted;
        
        /// <remarks/>
        public event SetModuleCompletedEventHandler SetModuleCompleted;
        
        /// <remarks/>
        public event SetLanguageCompletedEventHandler SetLanguageCompleted;
        
        /// <remarks/>
        public event SetEvaluationStrategyCompletedEventHandler SetEvaluationStrategyCompleted;
        
        /// <remarks/>
        public event QsstatVersionCompletedEventHandler QsstatVersionCompleted;
        
        /// <remarks/>
        public event GetGlobalInfoCompletedEventHandler GetGlobalInfoCompleted;
        
        /// <remarks/>
        public event GetGraphicPagesCompletedEventHandler GetGraphicPagesCompleted;
        
        /// <remarks/>
        public event GetGraphicCompletedEventHandler GetGraphicCompleted;
        
        /// <remarks/>
        public event GetGraphic2CompletedEventHandler GetGraphic2Completed;
        
        /// <remarks/>
        public event GetGraphicExtCompletedEventHandler GetGraphicExtCompleted;
        
        /// <remarks/>
        public event GetGraphicExt2CompletedEventHandler GetGraphicExt2Completed;
        
        /// <remarks/>
        public event GetGraphicExt3CompletedEventHandler GetGraphicExt3Completed;
        
        /// <remarks/>
        public event GetGraphicExt4CompletedEventHandler GetGraphicExt4Completed;
        
        /// <remarks/>
        public event GetGraphicAndInfoCompletedEventHandler GetGraphicAndInfoCompleted;
        
        /// <remarks/>
        public event GetDataPositionByCoordExtCompletedEventHandler GetDataPositionByCoordExtCompleted;
        
        /// <remarks/>
        public event GetDataPositionByCoordExt3CompletedEventHandler GetDataPositionByCoordExt3Completed;
        
        /// <remarks/>
        public event GetGraphArrayCompletedEventHandler GetGraphArrayCompleted;
        
        /// <remarks/>
        public event GetAllInteractiveGraphicsCompletedEventHandler GetAllInteractiveGraphicsCompleted;
        
        /// <remarks/>
        public event GetReportExtCompletedEventHandler GetReportExtCompleted;
        
        /// <remarks/>
        public event GetReportPagesCompletedEventHandler GetReportPagesCompleted;
        
        /// <remarks/>
        public event GetPartInfoCompletedEventHandler GetPartInfoCompleted;
        
        /// <remarks/>
        public event GetCharInfoCompletedEventHandler GetCharInfoCompleted;
        
        /// <remarks/>
        public event GetValueInfoCompletedEventHandler GetValueInfoCompleted;
        
        /// <remarks/>
        public event SetKeyCompletedEventHandler SetKeyCompleted;
        
        /// <remarks/>
        public event GetFirstChildNodeCompletedEventHandler GetFirstChildNodeCompleted;
        
        /// <remarks/>
        public event GetNextSiblingNodeCompletedEventHandler GetNextSiblingNodeCompleted;
        
        /// <remarks/>
        public event GetQSStatTextCompletedEventHandler GetQSStatTextCompleted;
        
        /// <remarks/>
        public event SetPropertyCompletedEventHandler SetPropertyCompleted;
        
        /// <remarks/>
        public event GetFirstLanguageCompletedEventHandler GetFirstLanguageCompleted;
        
        /// <remarks/>
        public event GetFirstLanguageExtCompletedEventHandler GetFirstLanguageExtCompleted;
        
        /// <remarks/>
        public event GetNextLanguageCompletedEventHandler GetNextLanguageCompleted;
        
        /// <remarks/>
        public event GetFirstModuleCompletedEventHandler GetFirstModuleCompleted;
        
        /// <remarks/>
        public event GetNextModuleCompletedEventHandler GetNextModuleCompleted;
        
        /// <remarks/>
        public event GetFirstModuleExtCompletedEventHandler GetFirstModuleExtCompleted;
        
        /// <remarks/>
        public event GetNextModuleExtCompletedEventHandler GetNextModuleExtCompleted;
        
        /// <remarks/>
        public event GetFirstGraphicCompletedEventHandler GetFirstGraphicCompleted;
        
        /// <remarks/>
        public event GetNextGraphicCompletedEventHandler GetNextGraphicCompleted;
        
        /// <remarks/>
        public event SkipGraphicCompletedEventHandler SkipGraphicCompleted;
        
        /// <remarks/>
        public event GetGraphicNameCompletedEventHandler GetGraphicNameCompleted;
        
        /// <remarks/>
        public event GetGraphicNameExtCompletedEventHandler GetGraphicNameExtCompleted;
        
        /// <remarks/>
        public event GetFirstReportCompletedEventHandler GetFirstReportCompleted;
        
        /// <remarks/>
        public event GetNextReportCompletedEventHandler GetNextReportCompleted;
        
        /// <remarks/>
        public event GetReportNameCompletedEventHandler GetReportNameCompleted;
        
        /// <remarks/>
        public event ReportFileName2NameCompletedEventHandler ReportFileName2NameCompleted;
        
        /// <remarks/>
        public event GetFirstEvaluationStrategyCompletedEventHandler GetFirstEvaluationStrategyCompleted;
        
        /// <remarks/>
        public event GetNextEvaluationStrategyCompletedEventHandler GetNextEvaluationStrategyCompleted;
        
        /// <remarks/>
        public event GetDefaultEvaluationStrategyCompletedEventHandler GetDefaultEvaluationStrategyCompleted;
        
        /// <remarks/>
        public event GetFirstQueryNameCompletedEventHandler GetFirstQueryNameCompleted;
        
        /// <remarks/>
        public event GetNextQueryNameCompletedEventHandler GetNextQueryNameCompleted;
        
        /// <remarks/>
        public event LoadQueryCompletedEventHandler LoadQueryCompleted;
        
        /// <remarks/>
        public event LoadQueryExtCompletedEventHandler LoadQueryExtCompleted;
        
        /// <remarks/>
        public event LoadQueryExt2CompletedEventHandler LoadQueryExt2Completed;
        
        /// <remarks/>
        public event CreateQueryCompletedEventHandler CreateQueryCompleted;
        
        /// <remarks/>
        public event CreateQueryExtCompletedEventHandler CreateQueryExtCompleted;
        
        /// <remarks/>
        public event CreateQueryFromXMLCompletedEventHandler CreateQueryFromXMLCompleted;
        
        /// <remarks/>
        public event AddFilterToQueryCompletedEventHandler AddFilterToQueryCompleted;
        
        /// <remarks/>
        public event AddFilterToQueryExtCompletedEventHandler AddFilterToQueryExtCompleted;
        
        /// <remarks/>
        public event AddUserGroupFilterToQueryCompletedEventHandler AddUserGroupFilterToQueryCompleted;
        
        /// <remarks/>
        public event AddSortToQueryCompletedEventHandler AddSortToQueryCompleted;
        
        /// <remarks/>
        public event AddPartCharacteristicListToQueryCompletedEventHandler AddPartCharacteristicListToQueryCompleted;
        
        /// <remarks/>
        public event SetQueryPropertyCompletedEventHandler SetQueryPropertyCompleted;
        
        /// <remarks/>
        public event SaveQueryCompletedEventHandler SaveQueryCompleted;
        
        /// <remarks/>
        public event ExecuteQueryCompletedEventHandler ExecuteQueryCompleted;
        
        /// <remarks/>
        public event ExecuteQuery_ExtCompletedEventHandler ExecuteQuery_ExtCompleted;
        
        /// <remarks/>
        public event GetFirstPartQueryCompletedEventHandler GetFirstPartQueryCompleted;
        
        /// <remarks/>
        public event GetNextPartQueryCompletedEventHandler GetNextPartQueryCompleted;
        
        /// <remarks/>
        public event SkipPartQueryCompletedEventHandler SkipPartQueryCompleted;
        
        /// <remarks/>
        public event GetFirstCharQueryCompletedEventHandler GetFirstCharQueryCompleted;
        
        /// <remarks/>
        public event GetNextCharQueryCompletedEventHandler GetNextCharQueryCompleted;
        
        /// <remarks/>
        public event SkipCharQueryCompletedEventHandler SkipCharQueryCompleted;
        
        /// <remarks/>
        public event GetFirstValueQueryCompletedEventHandler GetFirstValueQueryCompleted;
        
        /// <remarks/>
        public event GetNextValueQueryCompletedEventHandler GetNextValueQueryCompleted;
        
        /// <remarks/>
        public event SkipValueQueryCompletedEventHandler SkipValueQueryCompleted;
        
        /// <remarks/>
        public event FreeQueryCompletedEventHandler FreeQueryCompleted;
        
        /// <remarks/>
        public event GetFirstFilterNameCompletedEventHandler GetFirstFilterNameCompleted;
        
        /// <remarks/>
        public event GetNextFilterNameCompletedEventHandler GetNextFilterNameCompleted;
        
        /// <remarks/>
        public event GetFirstFilterNameExtCompletedEventHandler GetFirstFilterNameExtCompleted;
        
        /// <remarks/>
        public event GetNextFilterNameExtCompletedEventHandler GetNextFilterNameExtCompleted;
        
        /// <remarks/>
        public event LoadFilterCompletedEventHandler LoadFilterCompleted;
        
        /// <remarks/>
        public event LoadFilterByIDCompletedEventHandler LoadFilterByIDCompleted;
        
        /// <remarks/>
        public event CreateFilterFromFiltersCompletedEventHandler CreateFilterFromFiltersCompleted;
        
        /// <remarks/>
        public event CreateFilterCompletedEventHandler CreateFilterCompleted;
        
        /// <remarks/>
        public event CreateFilterFromSQLCompletedEventHandler CreateFilterFromSQLCompleted;
        
        /// <remarks/>
        public event SaveFilterCompletedEventHandler SaveFilterCompleted;
        
        /// <remarks/>
        public event FreeFilterCompletedEventHandler FreeFilterCompleted;
        
        /// <remarks/>
        public event CreateDirectSQLCompletedEventHandler CreateDirectSQLCompleted;
        
        /// <remarks/>
        public event ExecuteDirectSQLCompletedEventHandler ExecuteDirectSQLCompleted;
        
        /// <remarks/>
        public event GetFirstDirectSQLRowCompletedEventHandler GetFirstDirectSQLRowCompleted;
        
        /// <remarks/>
        public event GetNextDirectSQLRowCompletedEventHandler GetNextDirectSQLRowCompleted;
        
        /// <remarks/>
        public event FreeDirectSQLCompletedEventHandler FreeDirectSQLCompleted;
        
        /// <remarks/>
        public event GetFirstCatalogCompletedEventHandler GetFirstCatalogCompleted;
        
        /// <remarks/>
        public event GetNextCatalogCompletedEventHandler GetNextCatalogCompleted;
        
        /// <remarks/>
        public event GetFirstSubCatalogCompletedEventHandler GetFirstSubCatalogCompleted;
        
        /// <remarks/>
        public event GetNextSubCatalogCompletedEventHandler GetNextSubCatalogCompleted;
        
        /// <remarks/>
        public event GetFirstCatalogEntryCompletedEventHandler GetFirstCatalogEntryCompleted;
        
        /// <remarks/>
        public event GetNextCatalogEntryCompletedEventHandler GetNextCatalogEntryCompleted;
        
        /// <remarks/>
        public event GetAnotherColumnCompletedEventHandler GetAnotherColumnCompleted;
        
        /// <remarks/>
        public event GetFirstCatalogEntryCompleteCompletedEventHandler GetFirstCatalogEntryCompleteCompleted;
        
        /// <remarks/>
        public event GetNextCatalogEntryCompleteCompletedEventHandler GetNextCatalogEntryCompleteCompleted;
        
        /// <remarks/>
        public event GetFirstCatalogEntryComplete_ExtCompletedEventHandler GetFirstCatalogEntryComplete_ExtCompleted;
        
        /// <remarks/>
        public event GetNextCatalogEntryComplete_ExtCompletedEventHandler GetNextCatalogEntryComplete_ExtCompleted;
        
        /// <remarks/>
        public event RecentSerNo_FirstCompletedEventHandler RecentSerNo_FirstCompleted;
        
        /// <remarks/>
        public event RecentSerNo_NextCompletedEventHandler RecentSerNo_NextCompleted;
        
        /// <remarks/>
        public event GetFirstUserCompletedEventHandler GetFirstUserCompleted;
        
        /// <remarks/>
        public event GetNextUserCompletedEventHandler GetNextUserCompleted;
        
        /// <remarks/>
        public event GetLTTreeCompletedEventHandler GetLTTreeCompleted;
        
        /// <remarks/>
        public event SetLTEnvironmentCompletedEventHandler SetLTEnvironmentCompleted;
        
        /// <remarks/>
        public event DoActionCompletedEventHandler DoActionCompleted;
        
        /// <remarks/>
        public event DoAction_ExtCompletedEventHandler DoAction_ExtCompleted;
        
        /// <remarks/>
        public event GetQMLasStringCompletedEventHandler GetQMLasStringCompleted;
        
        /// <remarks/>
        public event GetGridInfoCompletedEventHandler GetGridInfoCompleted;
        
        /// <remarks/>
        public event SetGridInfoCompletedEventHandler SetGridInfoCompleted;
        
        /// <remarks/>
        public event GetAlarmStatusforKFieldCompletedEventHandler GetAlarmStatusforKFieldCompleted;
        
        /// <remarks/>
        public event CreateReportingJobCompletedEventHandler CreateReportingJobCompleted;
        
        /// <remarks/>
        public event FreeReportingJobCompletedEventHandler FreeReportingJobCompleted;
        
        /// <remarks/>
        public event GetFirstReportingJobNameCompletedEventHandler GetFirstReportingJobNameCompleted;
        
        /// <remarks/>
        public event GetNextReportingJobNameCompletedEventHandler GetNextReportingJobNameCompleted;
        
        /// <remarks/>
        public event LoadReportingJobCompletedEventHandler LoadReportingJobCompleted;
        
        /// <remarks/>
        public event LoadReportingJobByIDCompletedEventHandler LoadReportingJobByIDCompleted;
        
        /// <remarks/>
        public event GetReportingJobPropertiesCompletedEventHandler GetReportingJobPropertiesCompleted;
        
        /// <remarks/>
        public event SetReportingJobPropertiesCompletedEventHandler SetReportingJobPropertiesCompleted;
        
        /// <remarks/>
        public event SaveReportingJobCompletedEventHandler SaveReportingJobCompleted;
        
        /// <remarks/>
        public event SetReportingJobStateCompletedEventHandler SetReportingJobStateCompleted;
        
        /// <remarks/>
        public event DeleteReportingJobByIDCompletedEventHandler DeleteReportingJobByIDCompleted;
        
        /// <remarks/>
        public event GetProcessManagerTreeCompletedEventHandler GetProcessManagerTreeCompleted;
        
        /// <remarks/>
        public event GetNodeBenchmarkCompletedEventHandler GetNodeBenchmarkCompleted;
        
        /// <remarks/>
        public event LoadDataOfNodeCompletedEventHandler LoadDataOfNodeCompleted;
        
        /// <remarks/>
        public event LoadOeeDataOfNodeCompletedEventHandler LoadOeeDataOfNodeCompleted;
        
        /// <remarks/>
        public event LoadReportOfNodeCompletedEventHandler LoadReportOfNodeCompleted;
        
        /// <remarks/>
        public event ReloadRawValuesCompletedEventHandler ReloadRawValuesCompleted;
        
        /// <remarks/>
        public event ProductLicenceFreeCompletedEventHandler ProductLicenceFreeCompleted;
        
        /// <remarks/>
        public event ProductLicenceFreeCountCompletedEventHandler ProductLicenceFreeCountCompleted;
        
        /// <remarks/>
        public event OccupyProductLicenceCompletedEventHandler OccupyProductLicenceCompleted;
        
        /// <remarks/>
        public event ReleaseProductLicenceCompletedEventHandler ReleaseProductLicenceCompleted;

        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Qdas_Web_ServiceIntf-IQdas_Web_Service#GetDistribution", RequestNamespace="urn:Qdas_Web_ServiceIntf-IQdas_Web_Service", ResponseNamespace="urn:Qdas_Web_ServiceIntf-IQdas_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetDistribution(int Handle, int DistgroupNr, int DistNr, string Input1, string Input2, string Input3, string Input4, string Input5, string Input6, string Input7, int Width, int Height, int Width2, int Height2, int OutputFormat, out string GraphicStr, out string GraphicStr2) {
            object[] results = this.Invoke("GetDistribution", new object[] {
                        Handle,
                        DistgroupNr,
                        DistNr,
                        Input1,
                        Input2,
                        Input3,
                        Input4,
                        Input5,
                        Input6,
                        Input7,
                        Width,
                        Height,
                        Width2,
                        Height2,
                        OutputFormat});
            GraphicStr = ((string)(results[1]));
            GraphicStr2 = ((string)(results[2]));
            return ((int)(results[0]));
        }
        
        /// <remarks/>
        public void GetDistributionAsync(int Handle, int DistgroupNr, int DistNr, string Input1, string Input2, string Input3, string Input4, string Input5, string Input6, string Input7, int Width, int Height, int Width2, int Height2, int OutputFormat) {
            this.GetDistributionAsync(Handle, DistgroupNr, DistNr, Input1, Input2, Input3, Input4, Input5, Input6, Input7, Width, Height, Width2, Height2, OutputFormat, null);
        }
        
        /// <remarks/>
        public void GetDistributionAsync(int Handle, int DistgroupNr, int DistNr, string Input1, string Input2, string Input3, string Input4, string Input5, string Input6, string Input7, int Width, int Height, int Width2, int Height2, int OutputFormat, object userState) {
            if ((this.GetDistributionOperationCompleted == null)) {
                this.GetDistributionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetDistributionOperationCompleted);
            }
            this.InvokeAsync("GetDistribution", new object[] {
                        Handle,
                        DistgroupNr,
                        DistNr,
                        Input1,
                        Input2,
                        Input3,
                        Input4,
                        Input5,
                        Input6,
                        Input7,
                        Width,
                        Height,
                        Width2,
                        Height2,
                        OutputFormat}, this.GetDistributionOperationCompleted, userState);
        }
        
        private void OnGetDistributionOperationCompleted(object arg) {
            if ((this.GetDistributionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetDistributionCompleted(this, new GetDistributionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Qdas_Web_ServiceIntf-IQdas_Web_Service#SessionCount", RequestNamespace="urn:Qdas_Web_ServiceIntf-IQdas_Web_Service", ResponseNamespace="urn:Qdas_Web_ServiceIntf-IQdas_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int SessionCount() {
            object[] results = this.Invoke("SessionCount", new object[0]);
            return ((int)(results[0]));
        }
        
        /// <remarks/>
        public void SessionCountAsync() {
            this.SessionCountAsync(null);
        }
        
        /// <remarks/>
        public void SessionCountAsync(object userState) {
            if ((this.SessionCountOperationCompleted == null)) {
                this.SessionCountOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSessionCountOperationCompleted);
            }
            this.InvokeAsync("SessionCount", new object[0], this.SessionCountOperationCompleted, userState);
        }
        
        private void OnSessionCountOperationCompleted(object arg) {
            if ((this.SessionCountCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SessionCountCompleted(this, new SessionCountCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
    }
}

#pragma warning restore 1591
