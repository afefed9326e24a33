namespace RENVATEC.DataServerService {
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="MEASURED_RAW_DATA", Namespace="http://schemas.datacontract.org/2004/07/MeasuredPartsDomain")]
    public partial class MEASURED_RAW_DATA : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private System.Nullable<decimal> IField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private long IDField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private System.Nullable<decimal> JField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private System.Nullable<decimal> KField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private System.Nullable<long> MEASURED_FEATURES_IDField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private System.Nullable<long> SENSOR_DATA_IDField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private System.Nullable<decimal> XField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private System.Nullable<decimal> YField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private System.Nullable<decimal> ZField;
        
        [global::System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public System.Nullable<decimal> I {
            get {
                return this.IField;
            }
            set {
                if ((this.IField.Equals(value) != true)) {
                    this.IField = value;
                    this.RaisePropertyChanged("I");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public long ID {
            get {
                return this.IDField;
            }
            set {
                if ((this.IDField.Equals(value) != true)) {
                    this.IDField = value;
                    this.RaisePropertyChanged("ID");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public System.Nullable<decimal> J {
            get {
                return this.JField;
            }
            set {
                if ((this.JField.Equals(value) != true)) {
                    this.JField = value;
                    this.RaisePropertyChanged("J");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public System.Nullable<decimal> K {
            get {
                return this.KField;
            }
            set {
                if ((this.KField.Equals(value) != true)) {
                    this.KField = value;
                    this.RaisePropertyChanged("K");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public System.Nullable<long> MEASURED_FEATURES_ID {
            get {
                return this.MEASURED_FEATURES_IDField;
            }
            set {
                if ((this.MEASURED_FEATURES_IDField.Equals(value) != true)) {
                    this.MEASURED_FEATURES_IDField = value;
                    this.RaisePropertyChanged("MEASURED_FEATURES_ID");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public System.Nullable<long> SENSOR_DATA_ID {
            get {
                return this.SENSOR_DATA_IDField;
            }
            set {
                if ((this.SENSOR_DATA_IDField.Equals(value) != true)) {
                    this.SENSOR_DATA_IDField = value;
                    this.RaisePropertyChanged("SENSOR_DATA_ID");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public System.Nullable<decimal> X {
            get {
                return this.XField;
            }
            set {
                if ((this.XField.Equals(value) != true)) {
                    this.XField = value;
                    this.RaisePropertyChanged("X");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public System.Nullable<decimal> Y {
            get {
                return this.YField;
            }
            set {
                if ((this.YField.Equals(value) != true)) {
                    this.YField = value;
                    this.RaisePropertyChanged("Y");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public System.Nullable<decimal> Z {
            get {
                return this.ZField;
            }
            set {
                if ((this.ZField.Equals(value) != true)) {
                    this.ZField = value;
                    this.RaisePropertyChanged("Z");
                }
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="SENSOR_DATA", Namespace="http://schemas.datacontract.org/2004/07/MeasuredPartsDomain")]
    public partial class SENSOR_DATA : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private System.Collections.Generic.List<CHARACTERISTIC> CHARACTERISTICSField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private long IDField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private System.Collections.Generic.List<MEASURED_RAW_DATA> MEASURED_RAW_DATAField;
        
        [global::System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public System.Collections.Generic.List<CHARACTERISTIC> CHARACTERISTICS {
            get {
                return this.CHARACTERISTICSField;
            }
            set {
                if ((object.ReferenceEquals(this.CHARACTERISTICSField, value) != true)) {
                    this.CHARACTERISTICSField = value;
                    this.RaisePropertyChanged("CHARACTERISTICS");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public long ID {
            get {
                return this.IDField;
            }
            set {
                if ((this.IDField.Equals(value) != true)) {
                    this.IDField = value;
                    this.RaisePropertyChanged("ID");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public System.Collections.Generic.List<MEASURED_RAW_DATA> MEASURED_RAW_DATA {
            get {
                return this.MEASURED_RAW_DATAField;
            }
            set {
                if ((object.ReferenceEquals(this.MEASURED_RAW_DATAField, value) != true)) {
                    this.MEASURED_RAW_DATAField = value;
                    this.RaisePropertyChanged("MEASURED_RAW_DATA");
                }
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="DataInfo", Namespace="http://schemas.datacontract.org/2004/07/DataServerDataContracts")]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(MEASURED_PART))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ALIGNMENT))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<TRANSFORMATION>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(TRANSFORMATION))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<COMMENT>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(COMMENT))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<MEASURED_DIMENSION>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(MEASURED_DIMENSION))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<CHARACTERISTIC>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CHARACTERISTIC))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(POINT3_VALUE))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VECTOR3_VALUE))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<DATA_SHIFT>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DATA_SHIFT))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<MEASURED_PROFILE_POINT>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(MEASURED_PROFILE_POINT))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<MEASURED_FEATURE>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(MEASURED_FEATURE))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<MEASURED_RAW_DATA>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(MEASURED_RAW_DATA))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<SENSOR_DATA>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SENSOR_DATA))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<MEASURED_FEATURE_DIMENSION>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(MEASURED_FEATURE_DIMENSION))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<MEASURED_PART_ATTRIBUTE>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(MEASURED_PART_ATTRIBUTE))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SOURCE))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(StatusInformation))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<MeasurementCycle>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(MeasurementCycle))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CycleInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CycleStatistics))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<Comment1>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Comment1))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VersionInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(StatisticsMode))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<CtnInfo>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CtnInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DataType))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(HistoricalStatisticsMode))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(StatisticFocus))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<RankedStatistic>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RankedStatistic))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(TrendRequest))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<TrendData>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(TrendData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FeatureInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<MeasurementData>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(MeasurementData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SetupBundle))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CycleStatus))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<TopStatistic>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(TopStatistic))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DataServerFault))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CustomFaultBase))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DataServerFaultStatus))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VersionInformation))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<PartInfo>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PartInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DataServerBinary))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(TransactionCriteria))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<TransactionInfo>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(TransactionInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<RENVATECSource>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RENVATECSource))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<RENVATECTransaction>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RENVATECTransaction))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<RENVATECAttribute>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RENVATECAttribute))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RENVATECDimension))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RENVATECFeature))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VodCriteria))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VodMetaData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<VodFrame>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VodFrame))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Status))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(THEORETICAL_PART))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<THEORETICAL_DIMENSION>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(THEORETICAL_DIMENSION))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<CHARACTERISTIC_THEO>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CHARACTERISTIC_THEO))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(POINT3_VALUE_THEO))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VECTOR3_VALUE_THEO))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<THEORETICAL_FEATURE_DIMENSION>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(THEORETICAL_FEATURE_DIMENSION))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(THEORETICAL_FEATURE))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<THEORETICAL_LIMIT>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(THEORETICAL_LIMIT))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<THEORETICAL_FEATURE>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<THEORETICAL_PART_ATTRIBUTE>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(THEORETICAL_PART_ATTRIBUTE))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.DateTimeOffset))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<HubData>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(HubData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<SensorSettings>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SensorSettings))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PulseTolerance))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PulseMeasurement))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<PulseMeasurement>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<RENVATECPulseEvent>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RENVATECPulseEvent))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<HubPulseEvent>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(HubPulseEvent))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<SensorState>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SensorState))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ResultFile))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ResultHeader))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<ProcessingApplication>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ProcessingApplication))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(MeasurementInformation))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ProjectInformation))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CycleInformation))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(GlobalInformation))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FeatureInformation))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<Feature>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Feature))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<Dimension>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Dimension))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Limits))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Delta))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(TrimPoint))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PointFeature))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PointData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PointInstanceData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Point))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Vector))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(TrimLinePoint))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SurfacePoint))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(KeyHole))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(KeyHoleFeature))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(KeyHoleData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ComboPoint))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DoublePointFeature))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DoublePoint))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Slot))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SlotFeature))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SlotData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(TornadoPoint))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Cylinder))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CylinderFeature))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CylinderData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CylinderGeometry))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(UserAttributes))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<UserAttribute>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(UserAttribute))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RoundEdgePoint))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Stud))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FlangedSlot))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RoundHole))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CircleFeature))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CircleData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Circle))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FlangedRndHole))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(HexHole))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(EdgePoint))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Plane))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PlaneFeature))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PlaneData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<Point>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Rectangular))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RectangularFeature))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(HemLinePoint))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SymmetryPoint))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SymmetryPointFeature))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ConstructedPoint))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<BaseFeet>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BaseFeet))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Sphere))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SphereFeature))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SphereData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SphereGeometry))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(HemPoint))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<GENERAL_PARAMETER>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(GENERAL_PARAMETER))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<string>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<long>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.Dictionary<string, RENVATECDimension>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.Dictionary<string, RENVATECFeature>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<System.Guid>))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Collections.Generic.List<int>))]
    public partial class DataInfo : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private object DataField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ExtensionField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string NameField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string PathField;
        
        [global::System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public object Data {
            get {
                return this.DataField;
            }
            set {
                if ((object.ReferenceEquals(this.DataField, value) != true)) {
                    this.DataField = value;
                    this.RaisePropertyChanged("Data");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string Extension {
            get {
                return this.ExtensionField;
            }
            set {
                if ((object.ReferenceEquals(this.ExtensionField, value) != true)) {
                    this.ExtensionField = value;
                    this.RaisePropertyChanged("Extension");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute()]
        public string Name {
            get {
                return this.NameField;
            }
            set {
                if ((object.ReferenceEquals(this.NameField, value) != true)) {
                    this.NameField = value;
                    this.RaisePropertyChanged("Name");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string Path {
            get {
                return this.PathField;
            }
            set {
                if ((object.ReferenceEquals(this.PathField, value) != true)) {
                    this.PathField = value;
                    this.RaisePropertyChanged("Path");
                }
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="StatusInformation", Namespace="http://schemas.datacontract.org/2004/07/Legacy.CoreView")]
    public partial class StatusInformation : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string detailedErrorInformationField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string errorCodeField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int errorStatusField;
        
        [global::System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string detailedErrorInformation {
            get {
                return this.detailedErrorInformationField;
            }
            set {
                if ((object.ReferenceEquals(this.detailedErrorInformationField, value) != true)) {
                    this.detailedErrorInformationField = value;
                    this.RaisePropertyChanged("detailedErrorInformation");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string errorCode {
            get {
                return this.errorCodeField;
            }
            set {
                if ((object.ReferenceEquals(this.errorCodeField, value) != true)) {
                    this.errorCodeField = value;
                    this.RaisePropertyChanged("errorCode");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public int errorStatus {
            get {
                return this.errorStatusField;
            }
            set {
                if ((this.errorStatusField.Equals(value) != true)) {
                    this.errorStatusField = value;
                    this.RaisePropertyChanged("errorStatus");
                }
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="MeasurementCycle", Namespace="http://schemas.datacontract.org/2004/07/Legacy.CoreView")]
    public partial class MeasurementCycle : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private CycleInfo CycleInfoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private CycleStatistics DimensionStatisticsField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private CycleStatistics FeatureStatisticsField;
        
        [global::System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public CycleInfo CycleInfo {
            get {
                return this.CycleInfoField;
            }
            set {
                if ((object.ReferenceEquals(this.CycleInfoField, value) != true)) {
                    this.CycleInfoField = value;
                    this.RaisePropertyChanged("CycleInfo");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public CycleStatistics DimensionStatistics {
            get {
                return this.DimensionStatisticsField;
            }
            set {
                if ((object.ReferenceEquals(this.DimensionStatisticsField, value) != true)) {
                    this.DimensionStatisticsField = value;
                    this.RaisePropertyChanged("DimensionStatistics");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public CycleStatistics FeatureStatistics {
            get {
                return this.FeatureStatisticsField;
            }
            set {
                if ((object.ReferenceEquals(this.FeatureStatisticsField, value) != true)) {
                    this.FeatureStatisticsField = value;
                    this.RaisePropertyChanged("FeatureStatistics");
                }
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}
