namespace Noemi.ServiceReferenceNoemi {
    using System.Runtime.Serialization;
    using System;
    
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="CStatMI", Namespace="http://schemas.datacontract.org/2004/07/NoemiWcf")]
    [System.SerializableAttribute()]
    public class CStatMI : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CLangueField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int CNB_2DACRAMField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int CNB_2DESCACIERField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int CNB_2DESCALUField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int CNB_2DMTField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int CNB_2DOPENField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int CNB_2DP35Field;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int CNB_2DPLATOField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int CNB_2DTECField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int CNB_2DTECHELLEField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int CNB_2DTETAIField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int CNB_3DCOLISField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int CNB_3DTALSAVIKField;
        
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
        public int CNB_2DACRAM {
            get {
                return this.CNB_2DACRAMField;
            }
            set {
                if ((this.CNB_2DACRAMField.Equals(value) != true)) {
                    this.CNB_2DACRAMField = value;
                    this.RaisePropertyChanged("CNB_2DACRAM");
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
        public int CNB_2DMT {
            get {
                return this.CNB_2DMTField;
            }
            set {
                if ((this.CNB_2DMTField.Equals(value) != true)) {
                    this.CNB_2DMTField = value;
                    this.RaisePropertyChanged("CNB_2DMT");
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
        public int CNB_2DP35 {
            get {
                return this.CNB_2DP35Field;
            }
            set {
                if ((this.CNB_2DP35Field.Equals(value) != true)) {
                    this.CNB_2DP35Field = value;
                    this.RaisePropertyChanged("CNB_2DP35");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public int CNB_2DPLATO {
            get {
                return this.CNB_2DPLATOField;
            }
            set {
                if ((this.CNB_2DPLATOField.Equals(value) != true)) {
                    this.CNB_2DPLATOField = value;
                    this.RaisePropertyChanged("CNB_2DPLATO");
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
        public int CNB_2DTECHELLE {
            get {
                return this.CNB_2DTECHELLEField;
            }
            set {
                if ((this.CNB_2DTECHELLEField.Equals(value) != true)) {
                    this.CNB_2DTECHELLEField = value;
                    this.RaisePropertyChanged("CNB_2DTECHELLE");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public int CNB_2DTETAI {
            get {
                return this.CNB_2DTETAIField;
            }
            set {
                if ((this.CNB_2DTETAIField.Equals(value) != true)) {
                    this.CNB_2DTETAIField = value;
                    this.RaisePropertyChanged("CNB_2DTETAI");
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
        public int CNB_3DTALSAVIK {
            get {
                return this.CNB_3DTALSAVIKField;
            }
            set {
                if ((this.CNB_3DTALSAVIKField.Equals(value) != true)) {
                    this.CNB_3DTALSAVIKField = value;
                    this.RaisePropertyChanged("CNB_3DTALSAVIK");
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
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="CErreur", Namespace="http://schemas.datacontract.org/2004/07/NoemiWcf")]
    [System.SerializableAttribute()]
    public class CErreur : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CContenuField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CInfoField;
        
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
        public string CContenu {
            get {
                return this.CContenuField;
            }
            set {
                if ((object.ReferenceEquals(this.CContenuField, value) != true)) {
                    this.CContenuField = value;
                    this.RaisePropertyChanged("CContenu");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string CInfo {
            get {
                return this.CInfoField;
            }
            set {
                if ((object.ReferenceEquals(this.CInfoField, value) != true)) {
                    this.CInfoField = value;
                    this.RaisePropertyChanged("CInfo");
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

namespace Noemi.ServiceReferenceNoemi {
    using System.Runtime.Serialization;
    using System;
    using System.ServiceModel;
    
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class ServiceNoemiClient : System.ServiceModel.ClientBase<Noemi.ServiceReferenceNoemi.IServiceNoemi>, Noemi.ServiceReferenceNoemi.IServiceNoemi {
        
        public ServiceNoemiClient() {
        }
        
        public ServiceNoemiClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public ServiceNoemiClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public ServiceNoemiClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public ServiceNoemiClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        public string EnregistrerUserScaff(string login, Noemi.ServiceReferenceNoemi.CPC pc) {
            return base.Channel.EnregistrerUserScaff(login, pc);
        }
        
        public bool EnregistrerUser(Noemi.ServiceReferenceNoemi.CUser user, string societe) {
            return base.Channel.EnregistrerUser(user, societe);
        }
        
        public bool RecupererUser(string mail, string societe) {
            return base.Channel.RecupererUser(mail, societe);
        }
        
        public string ValiderUser(string mail, string mailCode, Noemi.ServiceReferenceNoemi.CPC pc) {
            return base.Channel.ValiderUser(mail, mailCode, pc);
        }
        
        public Noemi.ServiceReferenceNoemi.CInfoActiv VerifActivUser(string codeActivUser) {
            return base.Channel.VerifActivUser(codeActivUser);
        }
        
        public bool EnregistrerAgence(string codeActivUser, string agence, string societe) {
            return base.Channel.EnregistrerAgence(codeActivUser, agence, societe);
        }
        
        public bool EnregistrerUserWeb(Noemi.ServiceReferenceNoemi.CUser cUser, Noemi.ServiceReferenceNoemi.CPC cPC, string societe) {
            return base.Channel.EnregistrerUserWeb(cUser, cPC, societe);
        }
        
        public Noemi.ServiceReferenceNoemi.CInfoDemo VerifDemoEE(string uidPC) {
            return base.Channel.VerifDemoEE(uidPC);
        }
        
        public Noemi.ServiceReferenceNoemi.CInfoDemo VerifDemoMI(string uidPC) {
            return base.Channel.VerifDemoMI(uidPC);
        }
        
        public Noemi.ServiceReferenceNoemi.CInfoLicence VerifActLicenceEE(string uidPC, string numSerie) {
            return base.Channel.VerifActLicenceEE(uidPC, numSerie);
        }
        
        public void SupprActLicenceEE(string uidPC, string numSerie) {
            base.Channel.SupprActLicenceEE(uidPC, numSerie);
        }
        
        public Noemi.ServiceReferenceNoemi.CInfoLicence VerifActLicenceMI(string uidPC, string numSerie) {
            return base.Channel.VerifActLicenceMI(uidPC, numSerie);
        }
        
        public void SupprActLicenceMI(string uidPC, string numSerie) {
            base.Channel.SupprActLicenceMI(uidPC, numSerie);
        }
        
        public bool DemanderLicence(string codeActivUser, string societe, string msg) {
            return base.Channel.DemanderLicence(codeActivUser, societe, msg);
        }
        
        public bool IsDemande(string codeActivUser) {
            return base.Channel.IsDemande(codeActivUser);
        }
        
        public bool MajStatEE(string codeActivUser, Noemi.ServiceReferenceNoemi.CStatEE stat) {
            return base.Channel.MajStatEE(codeActivUser, stat);
        }
        
        public bool MajStatMI(string codeActivUser, Noemi.ServiceReferenceNoemi.CStatMI stat) {
            return base.Channel.MajStatMI(codeActivUser, stat);
        }
        
        public bool EnregistrerErreur(string codeActivUser, Noemi.ServiceReferenceNoemi.CErreur erreur) {
            return base.Channel.EnregistrerErreur(codeActivUser, erreur);
        }
        
        public bool TestMail() {
            return base.Channel.TestMail();
        }
        
        public bool TestConnexion() {
            return base.Channel.TestConnexion();
        }
    }
}
