namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts {
    using System.Runtime.Serialization;
    using System;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="OutlookAppointmentInfo", Namespace="http://schemas.datacontract.org/2004/07/WellaBex.Integra" +
        "tion.Outlook.OutlookSync")]
    public class OutlookAppointmentInfo : OutlookItemBase {
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private bool AllDayEventField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string BillingInformationField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string BodyField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private BusyStatus BusyStatusField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CategoriesField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CompaniesField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private bool ConferenceServerAllowExternalField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ConferenceServerPasswordField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private System.Nullable<int> DurationField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private NullableDate EndField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private bool ForceUpdateToAllAttendeesField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private System.Nullable<Importance> ImportanceField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private System.Nullable<int> InternetCodepageField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private System.Nullable<bool> IsOnlineMeetingField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string LocationField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private System.Nullable<MeetingStatus> MeetingStatusField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MessageClassField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MileageField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private System.Nullable<bool> NetMeetingAutoStartField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string NetMeetingDocPathNameField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string NetMeetingOrganizerAliasField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string NetMeetingServerField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private System.Nullable<NetMeetingType> NetMeetingTypeField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string NetShowURLField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private System.Nullable<bool> NoAgingField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string OptionalAttendeesField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string RTFBodyField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private EmailRecipientInfo[] RecipientsField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int ReminderMinutesBeforeStartField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private System.Nullable<bool> ReminderOverrideDefaultField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private System.Nullable<bool> ReminderPlaySoundField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private System.Nullable<bool> ReminderSetField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ReminderSoundFileField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private NullableDate ReplyTimeField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string RequiredAttendeesField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ResourcesField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private System.Nullable<bool> ResponseRequestedField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private System.Nullable<Sensitivity> SensitivityField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private NullableDate StartField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string SubjectField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private System.Nullable<bool> UnReadField;
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public bool AllDayEvent {
            get {
                return this.AllDayEventField;
            }
            set {
                if ((this.AllDayEventField.Equals(value) != true)) {
                    this.AllDayEventField = value;
                    this.RaisePropertyChanged("AllDayEvent");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string BillingInformation {
            get {
                return this.BillingInformationField;
            }
            set {
                if ((object.ReferenceEquals(this.BillingInformationField, value) != true)) {
                    this.BillingInformationField = value;
                    this.RaisePropertyChanged("BillingInformation");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string Body {
            get {
                return this.BodyField;
            }
            set {
                if ((object.ReferenceEquals(this.BodyField, value) != true)) {
                    this.BodyField = value;
                    this.RaisePropertyChanged("Body");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public BusyStatus BusyStatus {
            get {
                return this.BusyStatusField;
            }
            set {
                if ((this.BusyStatusField.Equals(value) != true)) {
                    this.BusyStatusField = value;
                    this.RaisePropertyChanged("BusyStatus");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string Categories {
            get {
                return this.CategoriesField;
            }
            set {
                if ((object.ReferenceEquals(this.CategoriesField, value) != true)) {
                    this.CategoriesField = value;
                    this.RaisePropertyChanged("Categories");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string Companies {
            get {
                return this.CompaniesField;
            }
            set {
                if ((object.ReferenceEquals(this.CompaniesField, value) != true)) {
                    this.CompaniesField = value;
                    this.RaisePropertyChanged("Companies");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public bool ConferenceServerAllowExternal {
            get {
                return this.ConferenceServerAllowExternalField;
            }
            set {
                if ((this.ConferenceServerAllowExternalField.Equals(value) != true)) {
                    this.ConferenceServerAllowExternalField = value;
                    this.RaisePropertyChanged("ConferenceServerAllowExternal");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string ConferenceServerPassword {
            get {
                return this.ConferenceServerPasswordField;
            }
            set {
                if ((object.ReferenceEquals(this.ConferenceServerPasswordField, value) != true)) {
                    this.ConferenceServerPasswordField = value;
                    this.RaisePropertyChanged("ConferenceServerPassword");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public System.Nullable<int> Duration {
            get {
                return this.DurationField;
            }
            set {
                if ((this.DurationField.Equals(value) != true)) {
                    this.DurationField = value;
                    this.RaisePropertyChanged("Duration");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public NullableDate End {
            get {
                return this.EndField;
            }
            set {
                if ((this.EndField.Equals(value) != true)) {
                    this.EndField = value;
                    this.RaisePropertyChanged("End");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public bool ForceUpdateToAllAttendees {
            get {
                return this.ForceUpdateToAllAttendeesField;
            }
            set {
                if ((this.ForceUpdateToAllAttendeesField.Equals(value) != true)) {
                    this.ForceUpdateToAllAttendeesField = value;
                    this.RaisePropertyChanged("ForceUpdateToAllAttendees");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public System.Nullable<Importance> Importance {
            get {
                return this.ImportanceField;
            }
            set {
                if ((this.ImportanceField.Equals(value) != true)) {
                    this.ImportanceField = value;
                    this.RaisePropertyChanged("Importance");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public System.Nullable<int> InternetCodepage {
            get {
                return this.InternetCodepageField;
            }
            set {
                if ((this.InternetCodepageField.Equals(value) != true)) {
                    this.InternetCodepageField = value;
                    this.RaisePropertyChanged("InternetCodepage");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public System.Nullable<bool> IsOnlineMeeting {
            get {
                return this.IsOnlineMeetingField;
            }
            set {
                if ((this.IsOnlineMeetingField.Equals(value) != true)) {
                    this.IsOnlineMeetingField = value;
                    this.RaisePropertyChanged("IsOnlineMeeting");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string Location {
            get {
                return this.LocationField;
            }
            set {
                if ((object.ReferenceEquals(this.LocationField, value) != true)) {
                    this.LocationField = value;
                    this.RaisePropertyChanged("Location");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public System.Nullable<MeetingStatus> MeetingStatus {
            get {
                return this.MeetingStatusField;
            }
            set {
                if ((this.MeetingStatusField.Equals(value) != true)) {
                    this.MeetingStatusField = value;
                    this.RaisePropertyChanged("MeetingStatus");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string MessageClass {
            get {
                return this.MessageClassField;
            }
            set {
                if ((object.ReferenceEquals(this.MessageClassField, value) != true)) {
                    this.MessageClassField = value;
                    this.RaisePropertyChanged("MessageClass");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string Mileage {
            get {
                return this.MileageField;
            }
            set {
                if ((object.ReferenceEquals(this.MileageField, value) != true)) {
                    this.MileageField = value;
                    this.RaisePropertyChanged("Mileage");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public System.Nullable<bool> NetMeetingAutoStart {
            get {
                return this.NetMeetingAutoStartField;
            }
            set {
                if ((this.NetMeetingAutoStartField.Equals(value) != true)) {
                    this.NetMeetingAutoStartField = value;
                    this.RaisePropertyChanged("NetMeetingAutoStart");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string NetMeetingDocPathName {
            get {
                return this.NetMeetingDocPathNameField;
            }
            set {
                if ((object.ReferenceEquals(this.NetMeetingDocPathNameField, value) != true)) {
                    this.NetMeetingDocPathNameField = value;
                    this.RaisePropertyChanged("NetMeetingDocPathName");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string NetMeetingOrganizerAlias {
            get {
                return this.NetMeetingOrganizerAliasField;
            }
            set {
                if ((object.ReferenceEquals(this.NetMeetingOrganizerAliasField, value) != true)) {
                    this.NetMeetingOrganizerAliasField = value;
                    this.RaisePropertyChanged("NetMeetingOrganizerAlias");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string NetMeetingServer {
            get {
                return this.NetMeetingServerField;
            }
            set {
                if ((object.ReferenceEquals(this.NetMeetingServerField, value) != true)) {
                    this.NetMeetingServerField = value;
                    this.RaisePropertyChanged("NetMeetingServer");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public System.Nullable<NetMeetingType> NetMeetingType {
            get {
                return this.NetMeetingTypeField;
            }
            set {
                if ((this.NetMeetingTypeField.Equals(value) != true)) {
                    this.NetMeetingTypeField = value;
                    this.RaisePropertyChanged("NetMeetingType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string NetShowURL {
            get {
                return this.NetShowURLField;
            }
            set {
                if ((object.ReferenceEquals(this.NetShowURLField, value) != true)) {
                    this.NetShowURLField = value;
                    this.RaisePropertyChanged("NetShowURL");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public System.Nullable<bool> NoAging {
            get {
                return this.NoAgingField;
            }
            set {
                if ((this.NoAgingField.Equals(value) != true)) {
                    this.NoAgingField = value;
                    this.RaisePropertyChanged("NoAging");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string OptionalAttendees {
            get {
                return this.OptionalAttendeesField;
            }
            set {
                if ((object.ReferenceEquals(this.OptionalAttendeesField, value) != true)) {
                    this.OptionalAttendeesField = value;
                    this.RaisePropertyChanged("OptionalAttendees");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string RTFBody {
            get {
                return this.RTFBodyField;
            }
            set {
                if ((object.ReferenceEquals(this.RTFBodyField, value) != true)) {
                    this.RTFBodyField = value;
                    this.RaisePropertyChanged("RTFBody");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public EmailRecipientInfo[] Recipients {
            get {
                return this.RecipientsField;
            }
            set {
                if ((object.ReferenceEquals(this.RecipientsField, value) != true)) {
                    this.RecipientsField = value;
                    this.RaisePropertyChanged("Recipients");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public int ReminderMinutesBeforeStart {
            get {
                return this.ReminderMinutesBeforeStartField;
            }
            set {
                if ((this.ReminderMinutesBeforeStartField.Equals(value) != true)) {
                    this.ReminderMinutesBeforeStartField = value;
                    this.RaisePropertyChanged("ReminderMinutesBeforeStart");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public System.Nullable<bool> ReminderOverrideDefault {
            get {
                return this.ReminderOverrideDefaultField;
            }
            set {
                if ((this.ReminderOverrideDefaultField.Equals(value) != true)) {
                    this.ReminderOverrideDefaultField = value;
                    this.RaisePropertyChanged("ReminderOverrideDefault");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public System.Nullable<bool> ReminderPlaySound {
            get {
                return this.ReminderPlaySoundField;
            }
            set {
                if ((this.ReminderPlaySoundField.Equals(value) != true)) {
                    this.ReminderPlaySoundField = value;
                    this.RaisePropertyChanged("ReminderPlaySound");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public System.Nullable<bool> ReminderSet {
            get {
                return this.ReminderSetField;
            }
            set {
                if ((this.ReminderSetField.Equals(value) != true)) {
                    this.ReminderSetField = value;
                    this.RaisePropertyChanged("ReminderSet");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string ReminderSoundFile {
            get {
                return this.ReminderSoundFileField;
            }
            set {
                if ((object.ReferenceEquals(this.ReminderSoundFileField, value) != true)) {
                    this.ReminderSoundFileField = value;
                    this.RaisePropertyChanged("ReminderSoundFile");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public NullableDate ReplyTime {
            get {
                return this.ReplyTimeField;
            }
            set {
                if ((this.ReplyTimeField.Equals(value) != true)) {
                    this.ReplyTimeField = value;
                    this.RaisePropertyChanged("ReplyTime");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string RequiredAttendees {
            get {
                return this.RequiredAttendeesField;
            }
            set {
                if ((object.ReferenceEquals(this.RequiredAttendeesField, value) != true)) {
                    this.RequiredAttendeesField = value;
                    this.RaisePropertyChanged("RequiredAttendees");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string Resources {
            get {
                return this.ResourcesField;
            }
            set {
                if ((object.ReferenceEquals(this.ResourcesField, value) != true)) {
                    this.ResourcesField = value;
                    this.RaisePropertyChanged("Resources");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public System.Nullable<bool> ResponseRequested {
            get {
                return this.ResponseRequestedField;
            }
            set {
                if ((this.ResponseRequestedField.Equals(value) != true)) {
                    this.ResponseRequestedField = value;
                    this.RaisePropertyChanged("ResponseRequested");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public System.Nullable<Sensitivity> Sensitivity {
            get {
                return this.SensitivityField;
            }
            set {
                if ((this.SensitivityField.Equals(value) != true)) {
                    this.SensitivityField = value;
                    this.RaisePropertyChanged("Sensitivity");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public NullableDate Start {
            get {
                return this.StartField;
            }
            set {
                if ((this.StartField.Equals(value) != true)) {
                    this.StartField = value;
                    this.RaisePropertyChanged("Start");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string Subject {
            get {
                return this.SubjectField;
            }
            set {
                if ((object.ReferenceEquals(this.SubjectField, value) != true)) {
                    this.SubjectField = value;
                    this.RaisePropertyChanged("Subject");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public System.Nullable<bool> UnRead {
            get {
                return this.UnReadField;
            }
            set {
                if ((this.UnReadField.Equals(value) != true)) {
                    this.UnReadField = value;
                    this.RaisePropertyChanged("UnRead");
                }
            }
        }
        
        public override string ObjectName {
            get {
                return Subject;
            }
        }
    }
}
