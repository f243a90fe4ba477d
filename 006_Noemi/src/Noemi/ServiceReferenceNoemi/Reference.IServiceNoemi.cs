#pragma warning disable 1591

namespace Noemi.ServiceReferenceNoemi {
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="CInfoActiv", Namespace="http://schemas.datacontract.org/2004/07/NoemiWcf")]
    public enum CInfoActiv : int {
        
        /// <remarks/>
        [System.Runtime.Serialization.EnumMemberAttribute()]
        Valid = 0,
        
        /// <remarks/>
        [System.Runtime.Serialization.EnumMemberAttribute()]
        NotFound = 1,
        
        /// <remarks/>
        [System.Runtime.Serialization.EnumMemberAttribute()]
        Locked = 2,
        
        /// <remarks/>
        [System.Runtime.Serialization.EnumMemberAttribute()]
        Expired = 3,
        
        /// <remarks/>
        [System.Runtime.Serialization.EnumMemberAttribute()]
        NbMax = 4,
    }
}

namespace Noemi.ServiceReferenceNoemi {
    
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(ConfigurationName="ServiceReferenceNoemi.IServiceNoemi")]
    public interface IServiceNoemi {
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IServiceNoemi/EnregistrerUserScaff", ReplyAction="http://tempuri.org/IServiceNoemi/EnregistrerUserScaffResponse")]
        string EnregistrerUserScaff(string login, Noemi.ServiceReferenceNoemi.CPC pc);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IServiceNoemi/EnregistrerUser", ReplyAction="http://tempuri.org/IServiceNoemi/EnregistrerUserResponse")]
        bool EnregistrerUser(Noemi.ServiceReferenceNoemi.CUser user, string societe);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IServiceNoemi/RecupererUser", ReplyAction="http://tempuri.org/IServiceNoemi/RecupererUserResponse")]
        bool RecupererUser(string mail, string societe);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IServiceNoemi/ValiderUser", ReplyAction="http://tempuri.org/IServiceNoemi/ValiderUserResponse")]
        string ValiderUser(string mail, string mailCode, Noemi.ServiceReferenceNoemi.CPC pc);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IServiceNoemi/VerifActivUser", ReplyAction="http://tempuri.org/IServiceNoemi/VerifActivUserResponse")]
        Noemi.ServiceReferenceNoemi.CInfoActiv VerifActivUser(string codeActivUser);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IServiceNoemi/EnregistrerAgence", ReplyAction="http://tempuri.org/IServiceNoemi/EnregistrerAgenceResponse")]
        bool EnregistrerAgence(string codeActivUser, string agence, string societe);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IServiceNoemi/EnregistrerUserWeb", ReplyAction="http://tempuri.org/IServiceNoemi/EnregistrerUserWebResponse")]
        bool EnregistrerUserWeb(Noemi.ServiceReferenceNoemi.CUser cUser, Noemi.ServiceReferenceNoemi.CPC cPC, string societe);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IServiceNoemi/VerifDemoEE", ReplyAction="http://tempuri.org/IServiceNoemi/VerifDemoEEResponse")]
        Noemi.ServiceReferenceNoemi.CInfoDemo VerifDemoEE(string uidPC);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IServiceNoemi/VerifDemoMI", ReplyAction="http://tempuri.org/IServiceNoemi/VerifDemoMIResponse")]
        Noemi.ServiceReferenceNoemi.CInfoDemo VerifDemoMI(string uidPC);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IServiceNoemi/VerifActLicenceEE", ReplyAction="http://tempuri.org/IServiceNoemi/VerifActLicenceEEResponse")]
        Noemi.ServiceReferenceNoemi.CInfoLicence VerifActLicenceEE(string uidPC, string numSerie);

        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IServiceNoemi/SupprActLicenceEE", ReplyAction="http://tempuri.org/IServiceNoemi/SupprActLicenceEEResponse")]
        void SupprActLicenceEE(string uidPC, string numSerie);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IServiceNoemi/VerifActLicenceMI", ReplyAction="http://tempuri.org/IServiceNoemi/VerifActLicenceMIResponse")]
        Noemi.ServiceReferenceNoemi.CInfoLicence VerifActLicenceMI(string uidPC, string numSerie);

        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IServiceNoemi/SupprActLicenceMI", ReplyAction="http://tempuri.org/IServiceNoemi/SupprActLicenceMIResponse")]
        void SupprActLicenceMI(string uidPC, string numSerie);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IServiceNoemi/DemanderLicence", ReplyAction="http://tempuri.org/IServiceNoemi/DemanderLicenceResponse")]
        bool DemanderLicence(string codeActivUser, string societe, string msg);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IServiceNoemi/IsDemande", ReplyAction="http://tempuri.org/IServiceNoemi/IsDemandeResponse")]
        bool IsDemande(string codeActivUser);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IServiceNoemi/MajStatEE", ReplyAction="http://tempuri.org/IServiceNoemi/MajStatEEResponse")]
        bool MajStatEE(string codeActivUser, Noemi.ServiceReferenceNoemi.CStatEE stat);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IServiceNoemi/MajStatMI", ReplyAction="http://tempuri.org/IServiceNoemi/MajStatMIResponse")]
        bool MajStatMI(string codeActivUser, Noemi.ServiceReferenceNoemi.CStatMI stat);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IServiceNoemi/EnregistrerErreur", ReplyAction="http://tempuri.org/IServiceNoemi/EnregistrerErreurResponse")]
        bool EnregistrerErreur(string codeActivUser, Noemi.ServiceReferenceNoemi.CErreur erreur);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IServiceNoemi/TestMail", ReplyAction="http://tempuri.org/IServiceNoemi/TestMailResponse")]
        bool TestMail();
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IServiceNoemi/TestConnexion", ReplyAction="http://tempuri.org/IServiceNoemi/TestConnexionResponse")]
        bool TestConnexion();
    }
}
