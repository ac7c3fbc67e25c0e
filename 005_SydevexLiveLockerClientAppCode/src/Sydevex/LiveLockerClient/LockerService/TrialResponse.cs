using System.Runtime.Serialization;

namespace Sydevex.LiveLockerClient.LockerService
{
    /// <summary>The licence service's answer about the trial (data contract of the trial operations).</summary>
    [DataContract(Name = "TrialResponse", Namespace = "http://schemas.datacontract.org/2004/07/")]
    public class TrialResponse
    {
        [DataMember] public TrialLicenseStatus TrialStatus { get; set; }
    }
}
