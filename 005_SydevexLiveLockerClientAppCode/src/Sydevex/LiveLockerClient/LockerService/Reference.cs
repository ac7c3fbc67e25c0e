namespace Sydevex.LiveLockerClient.LockerService {
    using System;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(ConfigurationName="LockerService.IService")]
    public interface IService {
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IService/GetLicenseStatus", ReplyAction="http://tempuri.org/IService/GetLicenseStatusResponse")]
        Sydevex.LiveLockerClient.LockerService.LockStatus GetLicenseStatus(Sydevex.LiveLockerClient.LockerService.ClientInfo info);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IService/RegisterPermanent", ReplyAction="http://tempuri.org/IService/RegisterPermanentResponse")]
        Sydevex.LiveLockerClient.LockerService.LockStatus RegisterPermanent(Sydevex.LiveLockerClient.LockerService.ClientInfo info);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IService/ParkCurrentMachine", ReplyAction="http://tempuri.org/IService/ParkCurrentMachineResponse")]
        Sydevex.LiveLockerClient.LockerService.LockStatus ParkCurrentMachine(Sydevex.LiveLockerClient.LockerService.ClientInfo info);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IService/ParkNonCurrentMachine", ReplyAction="http://tempuri.org/IService/ParkNonCurrentMachineResponse")]
        Sydevex.LiveLockerClient.LockerService.LockStatus ParkNonCurrentMachine(Sydevex.LiveLockerClient.LockerService.ClientInfo info);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IService/GetTrialLicenseStatus", ReplyAction="http://tempuri.org/IService/GetTrialLicenseStatusResponse")]
        Sydevex.LiveLockerClient.LockerService.TrialResponse GetTrialLicenseStatus(Sydevex.LiveLockerClient.LockerService.ClientInfo info);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IService/SendConfirmationEmail", ReplyAction="http://tempuri.org/IService/SendConfirmationEmailResponse")]
        Sydevex.LiveLockerClient.LockerService.TrialResponse SendConfirmationEmail(Sydevex.LiveLockerClient.LockerService.ClientInfo info);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IService/ConfirmTrialCode", ReplyAction="http://tempuri.org/IService/ConfirmTrialCodeResponse")]
        Sydevex.LiveLockerClient.LockerService.TrialResponse ConfirmTrialCode(Sydevex.LiveLockerClient.LockerService.ClientInfo info);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IService/TestDatabase", ReplyAction="http://tempuri.org/IService/TestDatabaseResponse")]
        string TestDatabase(Sydevex.LiveLockerClient.LockerService.ClientInfo input);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IService/TestEmail", ReplyAction="http://tempuri.org/IService/TestEmailResponse")]
        string TestEmail(Sydevex.LiveLockerClient.LockerService.ClientInfo info);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IService/Test", ReplyAction="http://tempuri.org/IService/TestResponse")]
        string Test(string message);
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="LockStatus", Namespace="http://schemas.datacontract.org/2004/07/")]
    public enum LockStatus {
        
        [System.Runtime.Serialization.EnumMemberAttribute()]
        NoLicense = 0,
        
        [System.Runtime.Serialization.EnumMemberAttribute()]
        Ok = 1,
        
        [System.Runtime.Serialization.EnumMemberAttribute()]
        OtherActive = 2,
        
        [System.Runtime.Serialization.EnumMemberAttribute()]
        NeedsRegister = 3,
        
        [System.Runtime.Serialization.EnumMemberAttribute()]
        LicenseExpired = 4,
        
        [System.Runtime.Serialization.EnumMemberAttribute()]
        OkByOldLocker = 5,
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="TrialLicenseStatus", Namespace="http://schemas.datacontract.org/2004/07/")]
    public enum TrialLicenseStatus {
        
        [System.Runtime.Serialization.EnumMemberAttribute()]
        NoTrial = 0,
        
        [System.Runtime.Serialization.EnumMemberAttribute()]
        TrialOngoing = 1,
        
        [System.Runtime.Serialization.EnumMemberAttribute()]
        TrialUnconfirmed = 2,
        
        [System.Runtime.Serialization.EnumMemberAttribute()]
        TrialExpired = 3,
        
        [System.Runtime.Serialization.EnumMemberAttribute()]
        LicenseExists = 4,
    }
}
