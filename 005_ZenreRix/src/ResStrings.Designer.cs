namespace ZenreRix {
    using System;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")]
    [System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class resStrings {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal resStrings() {
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("ZenreRix.resStrings", typeof(resStrings).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        internal static string _15_Minutes {
            get {
                return ResourceManager.GetString("15 Minutes", resourceCulture);
            }
        }
        
        internal static string _30_Minutes {
            get {
                return ResourceManager.GetString("30 Minutes", resourceCulture);
            }
        }
        
        internal static string _4_bit_format {
            get {
                return ResourceManager.GetString("4-bit format", resourceCulture);
            }
        }
        
        internal static string _45_Minutes {
            get {
                return ResourceManager.GetString("45 Minutes", resourceCulture);
            }
        }
        
        internal static string _60_Minutes {
            get {
                return ResourceManager.GetString("60 Minutes", resourceCulture);
            }
        }
        
        internal static string _8_bit_format {
            get {
                return ResourceManager.GetString("8-bit format", resourceCulture);
            }
        }
        
        internal static string Activate {
            get {
                return ResourceManager.GetString("Activate", resourceCulture);
            }
        }
        
        internal static string Activation_Reader {
            get {
                return ResourceManager.GetString("Activation Reader", resourceCulture);
            }
        }
        
        internal static string Active_Card_Authentication {
            get {
                return ResourceManager.GetString("Active Card Authentication", resourceCulture);
            }
        }
        
        internal static string All {
            get {
                return ResourceManager.GetString("All", resourceCulture);
            }
        }
        
        internal static string Always_Off {
            get {
                return ResourceManager.GetString("Always Off", resourceCulture);
            }
        }
        
        internal static string Always_On {
            get {
                return ResourceManager.GetString("Always On", resourceCulture);
            }
        }
        
        internal static string Auto_Time {
            get {
                return ResourceManager.GetString("Auto Time", resourceCulture);
            }
        }
        
        internal static string Automatic {
            get {
                return ResourceManager.GetString("Automatic", resourceCulture);
            }
        }
        
        internal static string Batteries {
            get {
                return ResourceManager.GetString("Batteries", resourceCulture);
            }
        }
        
        internal static string Biometric_Verify_Enabled {
            get {
                return ResourceManager.GetString("Biometric Verify Enabled", resourceCulture);
            }
        }
        
        internal static string BioScrypt_V_Series {
            get {
                return ResourceManager.GetString("BioScrypt V-Series", resourceCulture);
            }
        }
        
        internal static string Card_And_PIN {
            get {
                return ResourceManager.GetString("Card And PIN", resourceCulture);
            }
        }
        
        internal static string Card_Only {
            get {
                return ResourceManager.GetString("Card Only", resourceCulture);
            }
        }
        
        internal static string Card_Or_PIN {
            get {
                return ResourceManager.GetString("Card Or PIN", resourceCulture);
            }
        }
        
        internal static string CHUID {
            get {
                return ResourceManager.GetString("CHUID", resourceCulture);
            }
        }
        
        internal static string CHUID_ACA_Biometric {
            get {
                return ResourceManager.GetString("CHUID+ACA+Biometric", resourceCulture);
            }
        }
        
        internal static string CHUID_Biometric {
            get {
                return ResourceManager.GetString("CHUID+Biometric", resourceCulture);
            }
        }
        
        internal static string Comm_User {
            get {
                return ResourceManager.GetString("Comm User", resourceCulture);
            }
        }
        
        internal static string Control_Point {
            get {
                return ResourceManager.GetString("Control Point", resourceCulture);
            }
        }
        
        internal static string DeActivate {
            get {
                return ResourceManager.GetString("DeActivate", resourceCulture);
            }
        }
        
        internal static string DeActivate_When_Door_Closes {
            get {
                return ResourceManager.GetString("DeActivate When Door Closes", resourceCulture);
            }
        }
        
        internal static string DeActivate_When_Door_Opens {
            get {
                return ResourceManager.GetString("DeActivate When Door Opens", resourceCulture);
            }
        }
        
        internal static string DeActivation_Reader {
            get {
                return ResourceManager.GetString("DeActivation Reader", resourceCulture);
            }
        }
        
        internal static string DeEnergize_to_Activate {
            get {
                return ResourceManager.GetString("DeEnergize to Activate", resourceCulture);
            }
        }
        
        internal static string DHCP {
            get {
                return ResourceManager.GetString("DHCP", resourceCulture);
            }
        }
        
        internal static string Disable_Biometric_Verify {
            get {
                return ResourceManager.GetString("Disable Biometric Verify", resourceCulture);
            }
        }
        
        internal static string Disable_Two_Card_Rule {
            get {
                return ResourceManager.GetString("Disable Two Card Rule", resourceCulture);
            }
        }
        
        internal static string Do_Not_Log_Mask_And_Fault_Changes {
            get {
                return ResourceManager.GetString("Do Not Log Mask And Fault Changes", resourceCulture);
            }
        }
        
        internal static string Do_Not_Log_Mask_Changes {
            get {
                return ResourceManager.GetString("Do Not Log Mask Changes", resourceCulture);
            }
        }
        
        internal static string Do_not_Store_Issue_Code {
            get {
                return ResourceManager.GetString("Do not Store Issue Code", resourceCulture);
            }
        }
        
        internal static string Door {
            get {
                return ResourceManager.GetString("Door", resourceCulture);
            }
        }
        
        internal static string Door_Contact {
            get {
                return ResourceManager.GetString("Door Contact", resourceCulture);
            }
        }
        
        internal static string Dorado_780__2_wire_with_color_conversion {
            get {
                return ResourceManager.GetString("Dorado 780, 2-wire with color conversion", resourceCulture);
            }
        }
        
        internal static string Elevator {
            get {
                return ResourceManager.GetString("Elevator", resourceCulture);
            }
        }
        
        internal static string Elevator__No_Floor_Select {
            get {
                return ResourceManager.GetString("Elevator, No Floor Select", resourceCulture);
            }
        }
        
        internal static string Elevator__With_Floor_Select {
            get {
                return ResourceManager.GetString("Elevator, With Floor Select", resourceCulture);
            }
        }
        
        internal static string Enable_Two_Card_Rule {
            get {
                return ResourceManager.GetString("Enable Two Card Rule", resourceCulture);
            }
        }
        
        internal static string Energize_to_Activate {
            get {
                return ResourceManager.GetString("Energize to Activate", resourceCulture);
            }
        }
        
        internal static string Ethernet {
            get {
                return ResourceManager.GetString("Ethernet", resourceCulture);
            }
        }
        
        internal static string Even_Days {
            get {
                return ResourceManager.GetString("Even Days", resourceCulture);
            }
        }
        
        internal static string Every_3_Days {
            get {
                return ResourceManager.GetString("Every 3 Days", resourceCulture);
            }
        }
        
        internal static string Every_Day {
            get {
                return ResourceManager.GetString("Every Day", resourceCulture);
            }
        }
        
        internal static string Every_Other_Day {
            get {
                return ResourceManager.GetString("Every Other Day", resourceCulture);
            }
        }
        
        internal static string Every_WeekDay__M_F_ {
            get {
                return ResourceManager.GetString("Every WeekDay (M-F)", resourceCulture);
            }
        }
        
        internal static string Exclusion {
            get {
                return ResourceManager.GetString("Exclusion", resourceCulture);
            }
        }
        
        internal static string Exterior_Door {
            get {
                return ResourceManager.GetString("Exterior Door", resourceCulture);
            }
        }
        
        internal static string Exterior_Gate {
            get {
                return ResourceManager.GetString("Exterior Gate", resourceCulture);
            }
        }
        
        internal static string External_Power {
            get {
                return ResourceManager.GetString("External Power", resourceCulture);
            }
        }
        
        internal static string External_Power_With_Battery_Backup {
            get {
                return ResourceManager.GetString("External Power With Battery Backup", resourceCulture);
            }
        }
        
        internal static string Facility_Code {
            get {
                return ResourceManager.GetString("Facility Code", resourceCulture);
            }
        }
        
        internal static string First_Person_Through {
            get {
                return ResourceManager.GetString("First Person Through", resourceCulture);
            }
        }
        
        internal static string Friday {
            get {
                return ResourceManager.GetString("Friday", resourceCulture);
            }
        }
        
        internal static string Gate {
            get {
                return ResourceManager.GetString("Gate", resourceCulture);
            }
        }
        
        internal static string Generic_1_wire__Tri_state_Bi_color {
            get {
                return ResourceManager.GetString("Generic 1-wire, Tri-state Bi-color", resourceCulture);
            }
        }
        
        internal static string GPRS {
            get {
                return ResourceManager.GetString("GPRS", resourceCulture);
            }
        }
        
        internal static string GSM {
            get {
                return ResourceManager.GetString("GSM", resourceCulture);
            }
        }
        
        internal static string Hard_Anti_Passback {
            get {
                return ResourceManager.GetString("Hard Anti-Passback", resourceCulture);
            }
        }
        
        internal static string High {
            get {
                return ResourceManager.GetString("High", resourceCulture);
            }
        }
        
        internal static string Host_Initialized {
            get {
                return ResourceManager.GetString("Host Initialized", resourceCulture);
            }
        }
        
        internal static string Hourly {
            get {
                return ResourceManager.GetString("Hourly", resourceCulture);
            }
        }
        
        internal static string Interior_Door {
            get {
                return ResourceManager.GetString("Interior Door", resourceCulture);
            }
        }
        
        internal static string Interior_Gate {
            get {
                return ResourceManager.GetString("Interior Gate", resourceCulture);
            }
        }
        
        internal static string Latching_Mode {
            get {
                return ResourceManager.GetString("Latching Mode", resourceCulture);
            }
        }
        
        internal static string LCD_Display {
            get {
                return ResourceManager.GetString("LCD Display", resourceCulture);
            }
        }
        
        internal static string LED_Mode_1 {
            get {
                return ResourceManager.GetString("LED Mode 1", resourceCulture);
            }
        }
        
        internal static string LED_Mode_2 {
            get {
                return ResourceManager.GetString("LED Mode 2", resourceCulture);
            }
        }
        
        internal static string LED_Mode_3 {
            get {
                return ResourceManager.GetString("LED Mode 3", resourceCulture);
            }
        }
        
        internal static string Lock_Initialized {
            get {
                return ResourceManager.GetString("Lock Initialized", resourceCulture);
            }
        }
        
        internal static string Locked {
            get {
                return ResourceManager.GetString("Lockout", resourceCulture);
            }
        }
        
        internal static string Locked__No_Rex {
            get {
                return ResourceManager.GetString("Lockdown", resourceCulture);
            }
        }
        
        internal static string Locked_No_Rex {
            get {
                return ResourceManager.GetString("Lockdown", resourceCulture);
            }
        }
        
        internal static string Log_All_Changes {
            get {
                return ResourceManager.GetString("Log All Changes", resourceCulture);
            }
        }
        
        internal static string Low {
            get {
                return ResourceManager.GetString("Low", resourceCulture);
            }
        }
        
        internal static string Manual {
            get {
                return ResourceManager.GetString("Manual", resourceCulture);
            }
        }
        
        internal static string Manual_Then_Disconnect {
            get {
                return ResourceManager.GetString("Manual Then Disconnect", resourceCulture);
            }
        }
        
        internal static string Mask {
            get {
                return ResourceManager.GetString("Mask", resourceCulture);
            }
        }
        
        internal static string Master {
            get {
                return ResourceManager.GetString("Primary", resourceCulture);
            }
        }
        
        internal static string Medium {
            get {
                return ResourceManager.GetString("Medium", resourceCulture);
            }
        }
        
        internal static string Momentary_Unlock {
            get {
                return ResourceManager.GetString("Momentary Unlock", resourceCulture);
            }
        }
        
        internal static string Monday {
            get {
                return ResourceManager.GetString("Monday", resourceCulture);
            }
        }
        
        internal static string Monitor_Point {
            get {
                return ResourceManager.GetString("Monitor Point", resourceCulture);
            }
        }
        
        internal static string Monthly {
            get {
                return ResourceManager.GetString("Monthly", resourceCulture);
            }
        }
        
        internal static string MR_20_8_bit__no_tamper_support {
            get {
                return ResourceManager.GetString("MR-20 8-bit, no tamper support", resourceCulture);
            }
        }
        
        internal static string MR_20_8_bit__with_tamper_support {
            get {
                return ResourceManager.GetString("MR-20 8-bit, with tamper support", resourceCulture);
            }
        }
        
        internal static string No {
            get {
                return ResourceManager.GetString("No", resourceCulture);
            }
        }
        
        internal static string No_Delays {
            get {
                return ResourceManager.GetString("No Delays", resourceCulture);
            }
        }
        
        internal static string No_Keypad_decoding_defined {
            get {
                return ResourceManager.GetString("No Keypad decoding defined", resourceCulture);
            }
        }
        
        internal static string Non_Latching_Mode {
            get {
                return ResourceManager.GetString("Non Latching Mode", resourceCulture);
            }
        }
        
        internal static string None {
            get {
                return ResourceManager.GetString("None", resourceCulture);
            }
        }
        
        internal static string Normal {
            get {
                return ResourceManager.GetString("Normal", resourceCulture);
            }
        }
        
        internal static string Normal_Access_Reader {
            get {
                return ResourceManager.GetString("Normal Access Reader", resourceCulture);
            }
        }
        
        internal static string Odd_Days {
            get {
                return ResourceManager.GetString("Odd Days", resourceCulture);
            }
        }
        
        internal static string OSDP_reader {
            get {
                return ResourceManager.GetString("OSDP reader", resourceCulture);
            }
        }
        
        internal static string Perimeter_Door {
            get {
                return ResourceManager.GetString("Perimeter Door", resourceCulture);
            }
        }
        
        internal static string Perimeter_Gate {
            get {
                return ResourceManager.GetString("Perimeter Gate", resourceCulture);
            }
        }
        
        internal static string PIN_Only {
            get {
                return ResourceManager.GetString("PIN Only", resourceCulture);
            }
        }
        
        internal static string POE {
            get {
                return ResourceManager.GetString("POE", resourceCulture);
            }
        }
        
        internal static string POE_With_Battery_Backup {
            get {
                return ResourceManager.GetString("POE With Battery Backup", resourceCulture);
            }
        }
        
        internal static string Primary_And_Secondary {
            get {
                return ResourceManager.GetString("Primary And Secondary", resourceCulture);
            }
        }
        
        internal static string Primary_Only {
            get {
                return ResourceManager.GetString("Primary Only", resourceCulture);
            }
        }
        
        internal static string Primary_Or_Secondary {
            get {
                return ResourceManager.GetString("Primary Or Secondary", resourceCulture);
            }
        }
        
        internal static string Primary_Then_Secondary {
            get {
                return ResourceManager.GetString("Primary Then Secondary", resourceCulture);
            }
        }
        
        internal static string Pulse {
            get {
                return ResourceManager.GetString("Pulse", resourceCulture);
            }
        }
        
        internal static string Pulse__default_ {
            get {
                return ResourceManager.GetString("Pulse (default)", resourceCulture);
            }
        }
        
        internal static string Refresh {
            get {
                return ResourceManager.GetString("Refresh", resourceCulture);
            }
        }
        
        internal static string Resume {
            get {
                return ResourceManager.GetString("Resume", resourceCulture);
            }
        }
        
        internal static string REX_1 {
            get {
                return ResourceManager.GetString("REX 1", resourceCulture);
            }
        }
        
        internal static string REX_2 {
            get {
                return ResourceManager.GetString("REX 2", resourceCulture);
            }
        }
        
        internal static string Saturday {
            get {
                return ResourceManager.GetString("Saturday", resourceCulture);
            }
        }
        
        internal static string Scan {
            get {
                return ResourceManager.GetString("Scan", resourceCulture);
            }
        }
        
        internal static string Separate_Red_and_Green__No_Buzzer {
            get {
                return ResourceManager.GetString("Separate Red and Green, No Buzzer", resourceCulture);
            }
        }
        
        internal static string Single {
            get {
                return ResourceManager.GetString("Single", resourceCulture);
            }
        }
        
        internal static string Secondary {
            get {
                return ResourceManager.GetString("Secondary", resourceCulture);
            }
        }
        
        internal static string Soft_Anti_Passback {
            get {
                return ResourceManager.GetString("Soft Anti-Passback", resourceCulture);
            }
        }
        
        internal static string Static {
            get {
                return ResourceManager.GetString("Static", resourceCulture);
            }
        }
        
        internal static string Store_as_32_bit {
            get {
                return ResourceManager.GetString("Store as 32-bit", resourceCulture);
            }
        }
        
        internal static string Store_as_8_bit {
            get {
                return ResourceManager.GetString("Store as 8-bit", resourceCulture);
            }
        }
        
        internal static string Strike_Output {
            get {
                return ResourceManager.GetString("Strike Output", resourceCulture);
            }
        }
        
        internal static string Sunday {
            get {
                return ResourceManager.GetString("Sunday", resourceCulture);
            }
        }
        
        internal static string Supervised__1K_Active__2k_Inactive {
            get {
                return ResourceManager.GetString("Supervised, 1K Active, 2k Inactive", resourceCulture);
            }
        }
        
        internal static string Supervised__1K_Inactive__2kActive {
            get {
                return ResourceManager.GetString("Supervised, 1K Inactive, 2kActive", resourceCulture);
            }
        }
        
        internal static string Thursday {
            get {
                return ResourceManager.GetString("Thursday", resourceCulture);
            }
        }
        
        internal static string Time_and_Attendance___In {
            get {
                return ResourceManager.GetString("Time and Attendance - In", resourceCulture);
            }
        }
        
        internal static string Time_and_Attendance___Out {
            get {
                return ResourceManager.GetString("Time and Attendance - Out", resourceCulture);
            }
        }
        
        internal static string Timed___Hard_Revert_To_Soft {
            get {
                return ResourceManager.GetString("Timed - Hard Revert To Soft", resourceCulture);
            }
        }
        
        internal static string Timed___Reader_Based {
            get {
                return ResourceManager.GetString("Timed - Reader Based", resourceCulture);
            }
        }
        
        internal static string Timed___User_Based {
            get {
                return ResourceManager.GetString("Timed - User Based", resourceCulture);
            }
        }
        
        internal static string Tuesday {
            get {
                return ResourceManager.GetString("Tuesday", resourceCulture);
            }
        }
        
        internal static string Turn_Off {
            get {
                return ResourceManager.GetString("Turn Off", resourceCulture);
            }
        }
        
        internal static string Turn_Off_Until_Next_Change {
            get {
                return ResourceManager.GetString("Turn Off Until Next Change", resourceCulture);
            }
        }
        
        internal static string Turn_On {
            get {
                return ResourceManager.GetString("Turn On", resourceCulture);
            }
        }
        
        internal static string Turn_On_Until_Next_Change {
            get {
                return ResourceManager.GetString("Turn On Until Next Change", resourceCulture);
            }
        }
        
        internal static string Turnstile {
            get {
                return ResourceManager.GetString("Turnstile", resourceCulture);
            }
        }
        
        internal static string Two_Card_Enabled {
            get {
                return ResourceManager.GetString("Two Card Enabled", resourceCulture);
            }
        }
        
        internal static string Unassigned {
            get {
                return ResourceManager.GetString("Unassigned", resourceCulture);
            }
        }
        
        internal static string UNDEFINED {
            get {
                return ResourceManager.GetString("UNDEFINED", resourceCulture);
            }
        }
        
        internal static string Unlocked {
            get {
                return ResourceManager.GetString("Unlocked", resourceCulture);
            }
        }
        
        internal static string Unmask {
            get {
                return ResourceManager.GetString("Unmask", resourceCulture);
            }
        }
        
        internal static string Unsupservised__Normally_Closed {
            get {
                return ResourceManager.GetString("Unsupservised, Normally Closed", resourceCulture);
            }
        }
        
        internal static string Unsupservised__Normally_Open {
            get {
                return ResourceManager.GetString("Unsupservised, Normally Open", resourceCulture);
            }
        }
        
        internal static string Use_Lock_Default {
            get {
                return ResourceManager.GetString("Use Lock Default", resourceCulture);
            }
        }
        
        internal static string Wednesday {
            get {
                return ResourceManager.GetString("Wednesday", resourceCulture);
            }
        }
        
        internal static string Weekends__Sa__Su_ {
            get {
                return ResourceManager.GetString("Weekends (Sa, Su)", resourceCulture);
            }
        }
        
        internal static string Weekly {
            get {
                return ResourceManager.GetString("Weekly", resourceCulture);
            }
        }
        
        internal static string WiFi {
            get {
                return ResourceManager.GetString("WiFi", resourceCulture);
            }
        }
        
        internal static string WiFi_802_11b {
            get {
                return ResourceManager.GetString("WiFi 802.11b", resourceCulture);
            }
        }
        
        internal static string WiFi_802_11b_g {
            get {
                return ResourceManager.GetString("WiFi 802.11b/g", resourceCulture);
            }
        }
        
        internal static string Yes {
            get {
                return ResourceManager.GetString("Yes", resourceCulture);
            }
        }
        
        internal static string Zigbee {
            get {
                return ResourceManager.GetString("Zigbee", resourceCulture);
            }
        }
    }
}
