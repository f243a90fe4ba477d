namespace Noemi.ServiceReferenceNoemi {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="CPC", Namespace="http://schemas.datacontract.org/2004/07/NoemiWcf")]
    [System.SerializableAttribute()]
    public class CPC : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CDomainNameField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CHDDSerialField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CHostNameField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CIPField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CLangueField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CMotherboardSerialField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string COSField;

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
        public string CDomainName {
            get {
                return this.CDomainNameField;
            }
            set {
                if ((object.ReferenceEquals(this.CDomainNameField, value) != true)) {
                    this.CDomainNameField = value;
                    this.RaisePropertyChanged("CDomainName");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string CHDDSerial {
            get {
                return this.CHDDSerialField;
            }
            set {
                if ((object.ReferenceEquals(this.CHDDSerialField, value) != true)) {
                    this.CHDDSerialField = value;
                    this.RaisePropertyChanged("CHDDSerial");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string CHostName {
            get {
                return this.CHostNameField;
            }
            set {
                if ((object.ReferenceEquals(this.CHostNameField, value) != true)) {
                    this.CHostNameField = value;
                    this.RaisePropertyChanged("CHostName");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string CIP {
            get {
                return this.CIPField;
            }
            set {
                if ((object.ReferenceEquals(this.CIPField, value) != true)) {
                    this.CIPField = value;
                    this.RaisePropertyChanged("CIP");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string CLangue {
            get {
                return this.CLangueField;
            }
            set {
                if ((object.ReferenceEquals(this.CLangueField, value) != true)) {
                    this.CLangueField = value;
                    this.RaisePropertyChanged("CLangue");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string CMotherboardSerial {
            get {
                return this.CMotherboardSerialField;
            }
            set {
                if ((object.ReferenceEquals(this.CMotherboardSerialField, value) != true)) {
                    this.CMotherboardSerialField = value;
                    this.RaisePropertyChanged("CMotherboardSerial");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string COS {
            get {
                return this.COSField;
            }
            set {
                if ((object.ReferenceEquals(this.COSField, value) != true)) {
                    this.COSField = value;
                    this.RaisePropertyChanged("COS");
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
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="CUser", Namespace="http://schemas.datacontract.org/2004/07/NoemiWcf")]
    [System.SerializableAttribute()]
    public class CUser : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CAdresseField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CCPField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CFaxField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CFonctionField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CLoginField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CMailField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CNomField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CPaysField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CPrenomField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CSocieteField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CTelBureauField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CTelPortableField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CVilleField;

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
        public string CAdresse {
            get {
                return this.CAdresseField;
            }
            set {
                if ((object.ReferenceEquals(this.CAdresseField, value) != true)) {
                    this.CAdresseField = value;
                    this.RaisePropertyChanged("CAdresse");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string CCP {
            get {
                return this.CCPField;
            }
            set {
                if ((object.ReferenceEquals(this.CCPField, value) != true)) {
                    this.CCPField = value;
                    this.RaisePropertyChanged("CCP");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string CFax {
            get {
                return this.CFaxField;
            }
            set {
                if ((object.ReferenceEquals(this.CFaxField, value) != true)) {
                    this.CFaxField = value;
                    this.RaisePropertyChanged("CFax");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string CFonction {
            get {
                return this.CFonctionField;
            }
            set {
                if ((object.ReferenceEquals(this.CFonctionField, value) != true)) {
                    this.CFonctionField = value;
                    this.RaisePropertyChanged("CFonction");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string CLogin {
            get {
                return this.CLoginField;
            }
            set {
                if ((object.ReferenceEquals(this.CLoginField, value) != true)) {
                    this.CLoginField = value;
                    this.RaisePropertyChanged("CLogin");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string CMail {
            get {
                return this.CMailField;
            }
            set {
                if ((object.ReferenceEquals(this.CMailField, value) != true)) {
                    this.CMailField = value;
                    this.RaisePropertyChanged("CMail");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string CNom {
            get {
                return this.CNomField;
            }
            set {
                if ((object.ReferenceEquals(this.CNomField, value) != true)) {
                    this.CNomField = value;
                    this.RaisePropertyChanged("CNom");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string CPays {
            get {
                return this.CPaysField;
            }
            set {
                if ((object.ReferenceEquals(this.CPaysField, value) != true)) {
                    this.CPaysField = value;
                    this.RaisePropertyChanged("CPays");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string CPrenom {
            get {
                return this.CPrenomField;
            }
            set {
                if ((object.ReferenceEquals(this.CPrenomField, value) != true)) {
                    this.CPrenomField = value;
                    this.RaisePropertyChanged("CPrenom");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string CSociete {
            get {
                return this.CSocieteField;
            }
            set {
                if ((object.ReferenceEquals(this.CSocieteField, value) != true)) {
                    this.CSocieteField = value;
                    this.RaisePropertyChanged("CSociete");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string CTelBureau {
            get {
                return this.CTelBureauField;
            }
            set {
                if ((object.ReferenceEquals(this.CTelBureauField, value) != true)) {
                    this.CTelBureauField = value;
                    this.RaisePropertyChanged("CTelBureau");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string CTelPortable {
            get {
                return this.CTelPortableField;
            }
            set {
                if ((object.ReferenceEquals(this.CTelPortableField, value) != true)) {
                    this.CTelPortableField = value;
                    this.RaisePropertyChanged("CTelPortable");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string CVille {
            get {
                return this.CVilleField;
            }
            set {
                if ((object.ReferenceEquals(this.CVilleField, value) != true)) {
                    this.CVilleField = value;
                    this.RaisePropertyChanged("CVille");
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
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="CInfoDemo", Namespace="http://schemas.datacontract.org/2004/07/NoemiWcf")]
    [System.SerializableAttribute()]
    public class CInfoDemo : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private System.DateTime CExpirationField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Noemi.ServiceReferenceNoemi.CInfoActiv CInfoField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CSignatureField;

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
        public System.DateTime CExpiration {
            get {
                return this.CExpirationField;
            }
            set {
                if ((this.CExpirationField.Equals(value) != true)) {
                    this.CExpirationField = value;
                    this.RaisePropertyChanged("CExpiration");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public Noemi.ServiceReferenceNoemi.CInfoActiv CInfo {
            get {
                return this.CInfoField;
            }
            set {
                if ((this.CInfoField.Equals(value) != true)) {
                    this.CInfoField = value;
                    this.RaisePropertyChanged("CInfo");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string CSignature {
            get {
                return this.CSignatureField;
            }
            set {
                if ((object.ReferenceEquals(this.CSignatureField, value) != true)) {
                    this.CSignatureField = value;
                    this.RaisePropertyChanged("CSignature");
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
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="CInfoLicence", Namespace="http://schemas.datacontract.org/2004/07/NoemiWcf")]
    [System.SerializableAttribute()]
    public class CInfoLicence : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private System.DateTime CExpirationField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Noemi.ServiceReferenceNoemi.CInfoActiv CInfoField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string[] COptionField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CSignatureField;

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
        public System.DateTime CExpiration {
            get {
                return this.CExpirationField;
            }
            set {
                if ((this.CExpirationField.Equals(value) != true)) {
                    this.CExpirationField = value;
                    this.RaisePropertyChanged("CExpiration");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public Noemi.ServiceReferenceNoemi.CInfoActiv CInfo {
            get {
                return this.CInfoField;
            }
            set {
                if ((this.CInfoField.Equals(value) != true)) {
                    this.CInfoField = value;
                    this.RaisePropertyChanged("CInfo");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string[] COption {
            get {
                return this.COptionField;
            }
            set {
                if ((object.ReferenceEquals(this.COptionField, value) != true)) {
                    this.COptionField = value;
                    this.RaisePropertyChanged("COption");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string CSignature {
            get {
                return this.CSignatureField;
            }
            set {
                if ((object.ReferenceEquals(this.CSignatureField, value) != true)) {
                    this.CSignatureField = value;
                    this.RaisePropertyChanged("CSignature");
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
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="CStatEE", Namespace="http://schemas.datacontract.org/2004/07/NoemiWcf")]
    [System.SerializableAttribute()]
    public class CStatEE : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CLangueField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int CNB_2DCRABField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int CNB_2DESCACIERField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int CNB_2DESCALUField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int CNB_2DESCMIField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int CNB_2DOPENField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int CNB_2DTECField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int CNB_3DCIRCULAIREField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int CNB_3DCOLISField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int CNB_3DCRABField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int CNB_3DCRABVOLField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int CNB_3DHELICRABField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int CNB_3DOPENField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int CNB_3DPLAN_ACADField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int CNB_3DPLAN_RVTField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int CNB_3DPLAN_SKPField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int CNB_3DTECField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int CNB_3DTECCEPField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int CNB_3DTECCLAField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CVersionField;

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
        public string CLangue {
            get {
                return this.CLangueField;
            }
            set {
                if ((object.ReferenceEquals(this.CLangueField, value) != true)) {
                    this.CLangueField = value;
                    this.RaisePropertyChanged("CLangue");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public int CNB_2DCRAB {
            get {
                return this.CNB_2DCRABField;
            }
            set {
                if ((this.CNB_2DCRABField.Equals(value) != true)) {
                    this.CNB_2DCRABField = value;
                    this.RaisePropertyChanged("CNB_2DCRAB");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public int CNB_2DESCACIER {
            get {
                return this.CNB_2DESCACIERField;
            }
            set {
                if ((this.CNB_2DESCACIERField.Equals(value) != true)) {
                    this.CNB_2DESCACIERField = value;
                    this.RaisePropertyChanged("CNB_2DESCACIER");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public int CNB_2DESCALU {
            get {
                return this.CNB_2DESCALUField;
            }
            set {
                if ((this.CNB_2DESCALUField.Equals(value) != true)) {
                    this.CNB_2DESCALUField = value;
                    this.RaisePropertyChanged("CNB_2DESCALU");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public int CNB_2DESCMI {
            get {
                return this.CNB_2DESCMIField;
            }
            set {
                if ((this.CNB_2DESCMIField.Equals(value) != true)) {
                    this.CNB_2DESCMIField = value;
                    this.RaisePropertyChanged("CNB_2DESCMI");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public int CNB_2DOPEN {
            get {
                return this.CNB_2DOPENField;
            }
            set {
                if ((this.CNB_2DOPENField.Equals(value) != true)) {
                    this.CNB_2DOPENField = value;
                    this.RaisePropertyChanged("CNB_2DOPEN");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public int CNB_2DTEC {
            get {
                return this.CNB_2DTECField;
            }
            set {
                if ((this.CNB_2DTECField.Equals(value) != true)) {
                    this.CNB_2DTECField = value;
                    this.RaisePropertyChanged("CNB_2DTEC");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public int CNB_3DCIRCULAIRE {
            get {
                return this.CNB_3DCIRCULAIREField;
            }
            set {
                if ((this.CNB_3DCIRCULAIREField.Equals(value) != true)) {
                    this.CNB_3DCIRCULAIREField = value;
                    this.RaisePropertyChanged("CNB_3DCIRCULAIRE");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public int CNB_3DCOLIS {
            get {
                return this.CNB_3DCOLISField;
            }
            set {
                if ((this.CNB_3DCOLISField.Equals(value) != true)) {
                    this.CNB_3DCOLISField = value;
                    this.RaisePropertyChanged("CNB_3DCOLIS");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public int CNB_3DCRAB {
            get {
                return this.CNB_3DCRABField;
            }
            set {
                if ((this.CNB_3DCRABField.Equals(value) != true)) {
                    this.CNB_3DCRABField = value;
                    this.RaisePropertyChanged("CNB_3DCRAB");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public int CNB_3DCRABVOL {
            get {
                return this.CNB_3DCRABVOLField;
            }
            set {
                if ((this.CNB_3DCRABVOLField.Equals(value) != true)) {
                    this.CNB_3DCRABVOLField = value;
                    this.RaisePropertyChanged("CNB_3DCRABVOL");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public int CNB_3DHELICRAB {
            get {
                return this.CNB_3DHELICRABField;
            }
            set {
                if ((this.CNB_3DHELICRABField.Equals(value) != true)) {
                    this.CNB_3DHELICRABField = value;
                    this.RaisePropertyChanged("CNB_3DHELICRAB");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public int CNB_3DOPEN {
            get {
                return this.CNB_3DOPENField;
            }
            set {
                if ((this.CNB_3DOPENField.Equals(value) != true)) {
                    this.CNB_3DOPENField = value;
                    this.RaisePropertyChanged("CNB_3DOPEN");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public int CNB_3DPLAN_ACAD {
            get {
                return this.CNB_3DPLAN_ACADField;
            }
            set {
                if ((this.CNB_3DPLAN_ACADField.Equals(value) != true)) {
                    this.CNB_3DPLAN_ACADField = value;
                    this.RaisePropertyChanged("CNB_3DPLAN_ACAD");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public int CNB_3DPLAN_RVT {
            get {
                return this.CNB_3DPLAN_RVTField;
            }
            set {
                if ((this.CNB_3DPLAN_RVTField.Equals(value) != true)) {
                    this.CNB_3DPLAN_RVTField = value;
                    this.RaisePropertyChanged("CNB_3DPLAN_RVT");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public int CNB_3DPLAN_SKP {
            get {
                return this.CNB_3DPLAN_SKPField;
            }
            set {
                if ((this.CNB_3DPLAN_SKPField.Equals(value) != true)) {
                    this.CNB_3DPLAN_SKPField = value;
                    this.RaisePropertyChanged("CNB_3DPLAN_SKP");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public int CNB_3DTEC {
            get {
                return this.CNB_3DTECField;
            }
            set {
                if ((this.CNB_3DTECField.Equals(value) != true)) {
                    this.CNB_3DTECField = value;
                    this.RaisePropertyChanged("CNB_3DTEC");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public int CNB_3DTECCEP {
            get {
                return this.CNB_3DTECCEPField;
            }
            set {
                if ((this.CNB_3DTECCEPField.Equals(value) != true)) {
                    this.CNB_3DTECCEPField = value;
                    this.RaisePropertyChanged("CNB_3DTECCEP");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public int CNB_3DTECCLA {
            get {
                return this.CNB_3DTECCLAField;
            }
            set {
                if ((this.CNB_3DTECCLAField.Equals(value) != true)) {
                    this.CNB_3DTECCLAField = value;
                    this.RaisePropertyChanged("CNB_3DTECCLA");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string CVersion {
            get {
                return this.CVersionField;
            }
            set {
                if ((object.ReferenceEquals(this.CVersionField, value) != true)) {
                    this.CVersionField = value;
                    this.RaisePropertyChanged("CVersion");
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
