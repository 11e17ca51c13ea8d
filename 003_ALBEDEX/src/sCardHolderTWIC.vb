#Region " CardholderTWICBase Structure Definition "

#Region " Imports "

Imports System
Imports System.Data.SqlClient

#End Region

''' <summary>
''' Only CardHolderTWICID and CardHolderID map to the table; every later field is per-read card
''' data. Assigning the structure copies its fields, but the Byte() arrays stay shared between
''' copies.
''' </summary>
<Serializable()> _
Public Structure sCardHolderTWIC

    Public CardHolderTWICID As String
    ''' <summary>
    ''' Links this card data to one cardholder record.
    ''' </summary>
    Public CardHolderID As String
    ' -------- These are not in the database table -------------------------------------------------------
    Public PIVCHUID As String 'Whole string (without secure messaging and with sentinel)
    ''' <summary>
    ''' This counts bytes, so it need not equal PIVCHUID.Length in characters.
    ''' </summary>
    Public PIVCHUIDBufferLength As Integer 'Number of bytes
    ''' <summary>
    ''' 200 bits at 4 bits per hex digit gives 50 characters, which is 25 bytes.
    ''' </summary>
    Public PIVCHUIDFASCN As String 'The 200-bit FASC-N (as 50 ASCII Hex chars)
    ''' <summary>
    ''' These Integer parts are decoded from the FASC-N string above. Nothing here re-derives them
    ''' when PIVCHUIDFASCN changes.
    ''' </summary>
    Public PIVCHUIDFASCNAgencyCode As Integer 'From PIV FASC-N
    Public PIVCHUIDFASCNSystemCode As Integer 'From PIV FASC-N
    Public PIVCHUIDFASCNCredentialNumber As Integer 'From PIV FASC-N
    Public PIVCHUIDFASCNCredentialSeries As Integer 'From PIV FASC-N
    Public PIVCHUIDFASCNIndividualCredentialIssue As Integer 'From PIV FASC-N
    ''' <summary>
    ''' This is a Long because the person identifier has up to 10 digits, and 9999999999 exceeds
    ''' Integer.MaxValue of 2147483647.
    ''' </summary>
    Public PIVCHUIDFASCNPersonIdentifier As Long 'From PIV FASC-N
    Public PIVCHUIDFASCNOrganizationalCategory As Integer 'From PIV FASC-N
    ''' <summary>
    ''' Kept beside the numeric category; nothing here keeps the two in step.
    ''' </summary>
    Public PIVCHUIDFASCNOrganizationalCategoryAsString As String 'Per FIPS-201 as a string
    Public PIVCHUIDFASCNOrganizationalIdentifier As Integer 'From PIV FASC-N
    Public PIVCHUIDFASCNOrganizationalIdentifierLabel As String 'Varies with category
    Public PIVCHUIDFASCNPersonOrganizationAssociationCategory As Integer 'From PIV FASC-N
    Public PIVCHUIDFASCNPersonOrganizationAssociationCategoryAsString As String 'Per FIPS-201 as a string
    ''' <summary>
    ''' This is a String, unlike the Integer TWICCHUIDAgencyCode, so leading zeros survive here but
    ''' not there.
    ''' </summary>
    Public PIVCHUIDAgencyCode As String 'Tag "30", ASCII encode to BCD).
    Public PIVCHUIDOrganizationalIdentifier As String 'Tag "32", ASCII encode to BCD).
    ''' <summary>
    ''' Held as a String so that any leading zeros of the number are kept.
    ''' </summary>
    Public PIVCHUIDDUNS As String 'Tag "33", numeric string.
    ''' <summary>
    ''' 16 bytes written in hex take 32 characters.
    ''' </summary>
    Public PIVCHUIDGUID As String 'Tag "34", ASCII Hex encode to 16 bytes).
    ''' <summary>
    ''' Eight characters: four for century and year, then two for month and two for day.
    ''' </summary>
    Public PIVCHUIDExpirationDate As String 'Tag "35", The date string that was read from the PIV card (CCYYMMDD format).
    ''' <summary>
    ''' When unset this holds Date.MinValue, not Nothing, because Date is a value type.
    ''' </summary>
    Public PIVCHUIDExpirationDateAsDate As Date 'Tag "35", The date string parsed as a .Net date.
    Public PIVCHUIDAuthenticationKeyMap As String 'Tag "3D" (Optional), Hex-encoded string).
    Public PIVCHUIDIssuerAsymmetricSignature As String 'Tag "3E", Hex-encoded string).
    ''' <summary>
    ''' Base64 text uses 4 characters for every 3 bytes of certificate.
    ''' </summary>
    Public PIVCHUIDIssuerAsymmetricSignatureCertificate As String 'Tag "3E", X509 cert in Base64.
    '----Not used in IAC activation checking
    Public PIVCardholderFingerprints As String 'Always empty (object filled in only if SecurityLevel > 3)
    Public PIVCardholderFingerprintsFingerprint As String 'Always empty (filled in only if SecurityLevel > 3).
    Public PIVCardholderFingerprintsFingerprintCBEFFHeader As String 'Always empty (filled in only if SecurityLevel > 3).
    Public PIVCardholderFingerprintsFingerprintCBEFFBiometricRecord As String 'Always empty (filled in only if SecurityLevel > 3).
    Public PIVCardholderFingerprintsFingerprintCBEFFHeaderAndBiometric As String 'Always empty (filled in only if SecurityLevel > 3).
    Public PIVCardholderFingerprintsFingerprintCBEFFSignature As String 'Always empty (filled in only if SecurityLevel > 3).
    Public PIVCardholderFingerprintsFingerprintCBEFFSignatureCertificate As String 'Always empty (filled in only if SecurityLevel > 3).
    Public PIVCardholderFingerprintsFingerprintCBEFFFASCN As String 'Always empty (filled in only if SecurityLevel > 3).
    Public PIVPrintedInformation As String 'Always empty (not acquired but part of the PIV standard)
    Public PIVPrintedInformationName As String 'Always empty (not acquired but part of the PIV standard).
    Public PIVPrintedInformationNameLast As String 'Always empty (not acquired but part of the PIV standard).
    Public PIVPrintedInformationNameFirst As String 'Always empty (not acquired but part of the PIV standard).
    Public PIVPrintedInformationEmployeeAffilliation1 As String 'Always empty (not acquired but part of the PIV standard).
    Public PIVPrintedInformationEmployeeAffilliation2 As String 'Always empty (not acquired but part of the PIV standard).
    Public PIVPrintedInformationExpirationDate As String 'Always empty (not acquired but part of the PIV standard).
    ''' <summary>
    ''' As a Date this cannot be empty; when unset it reads Date.MinValue.
    ''' </summary>
    Public PIVPrintedInformationExpirationDateAsDate As Date 'Always empty (not acquired but part of the PIV standard).
    Public PIVPrintedInformationAgencyCardSerialNumber As String 'Always empty (not acquired but part of the PIV standard).
    Public PIVPrintedInformationIssuerIdentification As String 'Always empty (not acquired but part of the PIV standard).
    Public PIVPrintedInformationOrganizationAffliliation1 As String 'Always empty (not acquired but part of the PIV standard).
    Public PIVPrintedInformationOrganizationAffliliation2 As String 'Always empty (not acquired but part of the PIV standard).
    Public PIVCardholderFacialImage As String  '(Always empty (an object filled in only if SecurityLevel > 3).
    Public PIVCardholderFacialImageImagePicture As String 'Always empty (a Binary value filled in only if SecurityLevel > 3).
    Public PIVCardholderFacialImageImageCBEFFHeader As String 'Always empty (a Binary value filled in only if SecurityLevel > 3).
    Public PIVCardholderFacialImageImageCBEFFBiometricRecord As String 'Always empty (a Binary value filled in only if SecurityLevel > 3).
    Public PIVCardholderFacialImageImageCBEFFHeaderAndBiometric As String 'Always empty (a Binary value filled in only if SecurityLevel > 3).
    Public PIVCardholderFacialImageImageCBEFFSignature As String 'Always empty (a Binary value filled in only if SecurityLevel > 3).
    Public PIVCardholderFacialImageImageCBEFFSignatureCertificate As String 'Always empty (a Binary value filled in only if SecurityLevel > 3).
    Public PIVCardholderFacialImageImageCBEFFFASCN As String 'Always empty (a Binary value filled in only if SecurityLevel > 3).
    Public PIVPIVAuthenticationCertificate As String  '(not acquired but part of the PIV standard).
    Public PIVPIVAuthenticationCertificateCertificate As String 'Always empty (a X.509 certificate which has not been read).
    ''' <summary>
    ''' A Short has no empty state, so when unread it is 0. The same holds for the other CertInfo
    ''' and version Short fields.
    ''' </summary>
    Public PIVPIVAuthenticationCertificateCertInfo As Short 'Always empty (a value which has not been read).
    Public PIVPIVAuthenticationCertificateMSCUID As String 'Always empty (not acquired but part of the PIV standard).
    Public PIVDigitalSignatureCertificate As String 'Always empty (not acquired but part of the PIV standard).
    Public PIVDigitalSignatureCertificateCertificate As String 'Always empty (a X.509 certificate which has not been read).
    Public PIVDigitalSignatureCertificateCertInfo As Short 'Always empty (a value which has not been read).
    Public PIVDigitalSignatureCertificateMSCUID As String 'Always empty (not acquired but part of the PIV standard).
    Public PIVKeyManagementCertificate As String 'Always empty (not acquired but part of the PIV standard).
    Public PIVKeyManagementCertificateCertificate As String 'Always empty (a X.509 certificate which has not been read).
    ''' <summary>
    ''' Unlike the other CertInfo fields this one is a String, so values cannot be copied between
    ''' them without conversion.
    ''' </summary>
    Public PIVKeyManagementCertificateCertInfo As String 'Always empty (a value which has not been read).
    Public PIVKeyManagementCertificateMSCUID As String 'Always empty (not acquired but part of the PIV standard).
    Public PIVCardAuthenticationCertificate As String 'Always empty (not acquired but part of the PIV standard).
    Public PIVCardAuthenticationCertificateCertificate As String 'Always empty (a X.509 certificate which has not been read).
    Public PIVCardAuthenticationCertificateCertInfo As Short 'Always empty (a value which has not been read).
    Public PIVCardAuthenticationCertificateMSCUID As String 'Always empty (not acquired but part of the PIV standard).
    Public PIVCardCapabilitiesContainer As String 'Always empty (not acquired but part of the PIV standard).
    Public PIVCardCapabilitiesContainerCardIdentifier As String 'Always empty (a value which has not been read).
    Public PIVCardCapabilitiesContainerCapabilityContainerVersionNumber As Short 'Always empty (a value which has not been read).
    Public PIVCardCapabilitiesContainerCapabilityGrammerVersionNumber As Short 'Always empty (a value which has not been read).

    Public PIVCardCapabilitiesContainerApplicationURL As String 'Always empty (a value which has not been read).
    Public PIVCardCapabilitiesContainerPKCS15 As Short 'Always empty (a value which has not been read).
    Public PIVCardCapabilitiesContainerRegisteredDataModelNumber As Short 'Always empty (a value which has not been read).
    Public PIVCardCapabilitiesContainerAccessControlRuleTable As String 'Always empty (a value which has not been read).
    Public PIVCardCapabilitiesContainerCardAPDUs As String 'Always empty (a value which has not been read).
    Public PIVCardCapabilitiesContainerRedirectionTag As String 'Always empty (a value which has not been read).
    Public PIVCardCapabilitiesContainerCapabilityTuples As String 'Always empty (a value which has not been read).
    Public PIVCardCapabilitiesContainerStatusTuples As String 'Always empty (a value which has not been read).
    Public PIVCardCapabilitiesContainerNextCCC As String 'Always empty (a value which has not been read).
    Public PIVCardCapabilitiesContainerExtendedApplicationCardURL As String 'Always empty (a value which has not been read).
    Public PIVCardCapabilitiesContainerSecurityObjectBuffer As String 'Always empty (a value which has not been read).
    Public PIVSecurityObject As String 'Always empty (a value which has not been read).
    Public PIVSecurityObjectMapping As String 'A unique collection of all SecurityObjectDataGroupHasg set into strings.
    Public PIVSecurityObjectSecurityObject As String 'Always empty (a value which has not been read).
    Public PIVSecurityObjectSecurityObjectHashAlgorithm As String 'Always empty (a value which has not been read).
    ''' <summary>
    ''' These are sixteen numbered slots, 01 to 16, not an array, so each one is set and read by
    ''' name.
    ''' </summary>
    Public PIVSecurityObjectSecurityObjectDataGroupHash01 As String 'Always empty (a value which has not been read).
    Public PIVSecurityObjectSecurityObjectDataGroupHash02 As String 'Always empty (a value which has not been read).
    Public PIVSecurityObjectSecurityObjectDataGroupHash03 As String 'Always empty (a value which has not been read).
    Public PIVSecurityObjectSecurityObjectDataGroupHash04 As String 'Always empty (a value which has not been read).
    Public PIVSecurityObjectSecurityObjectDataGroupHash05 As String 'Always empty (a value which has not been read).
    Public PIVSecurityObjectSecurityObjectDataGroupHash06 As String 'Always empty (a value which has not been read).
    Public PIVSecurityObjectSecurityObjectDataGroupHash07 As String 'Always empty (a value which has not been read).
    Public PIVSecurityObjectSecurityObjectDataGroupHash08 As String 'Always empty (a value which has not been read).
    Public PIVSecurityObjectSecurityObjectDataGroupHash09 As String 'Always empty (a value which has not been read).
    Public PIVSecurityObjectSecurityObjectDataGroupHash10 As String 'Always empty (a value which has not been read).
    Public PIVSecurityObjectSecurityObjectDataGroupHash11 As String 'Always empty (a value which has not been read).
    Public PIVSecurityObjectSecurityObjectDataGroupHash12 As String 'Always empty (a value which has not been read).
    Public PIVSecurityObjectSecurityObjectDataGroupHash13 As String 'Always empty (a value which has not been read).
    Public PIVSecurityObjectSecurityObjectDataGroupHash14 As String 'Always empty (a value which has not been read).
    Public PIVSecurityObjectSecurityObjectDataGroupHash15 As String 'Always empty (a value which has not been read).
    Public PIVSecurityObjectSecurityObjectDataGroupHash16 As String 'Always empty (a value which has not been read).
    Public PIVPIVDiscoveryObject As String 'Always empty (a value which has not been read).
    Public PIVPIVDiscoveryObjectPIVAIDBERTLV As String 'Always empty (a value which has not been read).
    Public PIVPIVDiscoveryObjectPIVPINUsagePolicy As String 'Always empty (a value which has not been read).
    '========A new set of data below is for the TWIC card.
    Public TWICUnsignedCHUID As String 'The first 29 bytes read from tag 2 in ASCII Hex
    Public TWICUnsignedCHUIDFASCN As String 'The 200-bit FASC-N (as 50 ASCII Hex chars)
    ''' <summary>
    ''' These are decoded copies of parts of TWICUnsignedCHUIDFASCN, so they go stale if that string
    ''' is replaced.
    ''' </summary>
    Public TWICUnsignedCHUIDFASCNAgencyCode As Integer 'From PIV FASC-N
    Public TWICUnsignedCHUIDFASCNSystemCode As Integer 'From PIV FASC-N
    Public TWICUnsignedCHUIDFASCNCredentialNumber As Integer 'From PIV FASC-N
    Public TWICUnsignedCHUIDFASCNCredentialSeries As Integer 'From PIV FASC-N
    Public TWICUnsignedCHUIDFASCNIndividualCredentialIssue As Integer 'From PIV FASC-N
    ''' <summary>
    ''' Long for the same 10-digit reason as PIVCHUIDFASCNPersonIdentifier.
    ''' </summary>
    Public TWICUnsignedCHUIDFASCNPersonIdentifier As Long 'From PIV FASC-N
    Public TWICUnsignedCHUIDFASCNOrganizationalCategory As Integer 'From PIV FASC-N
    Public TWICUnsignedCHUIDFASCNOrganizationalCategoryAsString As String 'Per FIPS-201 as a string
    Public TWICUnsignedCHUIDFASCNOrganizationalIdentifier As Integer 'From PIV FASC-N
    Public TWICUnsignedCHUIDFASCNOrganizationalIdentifierLabel As String 'Varies with category
    Public TWICUnsignedCHUIDFASCNPersonOrganizationAssociationCategory As Integer 'From PIV FASC-N
    Public TWICUnsignedCHUIDFASCNPersonOrganizationAssociationCategoryAsString As String 'Per FIPS-201 as a string
    ''' <summary>
    ''' This is a String, so a 4-digit code such as 0123 keeps its leading zero.
    ''' </summary>
    Public TWICUnsignedCHUIDAgencyCode As String 'The 4-digit agency code.
    Public TWICUnsignedCHUIDOrganizationalIdentifier As String 'The 4-digit organizational identifier.
    Public TWICUnsignedCHUIDDUNS As String 'The facility code DUNS number.

    Public TWICUnsignedCHUIDGUID As String 'Tag "34", ASCII Hex encode to 16 bytes).
    ''' <summary>
    ''' Uses the same eight-character CCYYMMDD layout as PIVCHUIDExpirationDate.
    ''' </summary>
    Public TWICUnsignedCHUIDExpirationDate As String 'Tag "35", The date string that was read from the PIV card (CCYYMMDD format).
    Public TWICUnsignedCHUIDExpirationDateAsDate As Date  'Tag "35", The date string parsed as a .Net date.

    ''' <summary>
    ''' Uses the same 29-byte, 58-character layout as TWICUnsignedCHUID.
    ''' </summary>
    Public TWICCHUID As String 'The first 29 bytes read from tag 2 in ASCII Hex, unassigned in this case
    ''' <summary>
    ''' This is the byte count of the whole read, 450 or 29. It is independent of TWICCHUID, which
    ''' holds only the first 29 bytes.
    ''' </summary>
    Public TWICCHUIDBufferlength As Integer 'This is the length of the buffer read in bytes (450 read for SmartCard 5.4 and above, 29 orginially).
    Public TWICCHUIDFASCN As String 'The 200-bit FASC-N (as 50 ASCII Hex chars)
    ''' <summary>
    ''' 200 bits make 25 bytes. Because this is an array, structure copies share it, so changing its
    ''' bytes through one copy shows in all copies.
    ''' </summary>
    Public TWICCHUIDFASCNAsBinary As Byte() 'The 200-bit FASC-N in Binary to be used to test facility code on downloads.
    ''' <summary>
    ''' TWICCHUIDFASCN, TWICCHUIDFASCNAsBinary and these decoded parts are three forms of one
    ''' number, and each is set separately.
    ''' </summary>
    Public TWICCHUIDFASCNAgencyCode As Integer 'From PIV FASC-N
    Public TWICCHUIDFASCNSystemCode As Integer 'From PIV FASC-N
    Public TWICCHUIDFASCNCredentialNumber As Integer 'From PIV FASC-N
    Public TWICCHUIDFASCNCredentialSeries As Integer 'From PIV FASC-N
    Public TWICCHUIDFASCNIndividualCredentialIssue As Integer 'From PIV FASC-N
    ''' <summary>
    ''' Long for the same 10-digit reason as the other person identifiers.
    ''' </summary>
    Public TWICCHUIDFASCNPersonIdentifier As Long 'From PIV FASC-N
    Public TWICCHUIDFASCNOrganizationalCategory As Integer 'From PIV FASC-N
    Public TWICCHUIDFASCNOrganizationalCategoryAsString As String 'Per FIPS-201 as a string
    Public TWICCHUIDFASCNOrganizationalIdentifier As Integer 'From PIV FASC-N
    Public TWICCHUIDFASCNOrganizationalIdentifierLabel As String 'Varies with category
    Public TWICCHUIDFASCNPersonOrganizationAssociationCategory As Integer 'From PIV FASC-N
    Public TWICCHUIDFASCNPersonOrganizationAssociationCategoryAsString As String 'Per FIPS-201 as a string
    ''' <summary>
    ''' This is an Integer, so a code with leading zeros loses them; PIVCHUIDAgencyCode is a String.
    ''' </summary>
    Public TWICCHUIDAgencyCode As Integer 'From CHUID Tag 30
    Public TWICCHUIDOrganizationalIdentifier As String 'From CHUID Tag 32
    Public TWICCHUIDDUNS As String 'From CHUID Tag 33
    ''' <summary>
    ''' This String and TWICCHUIDExpirationDateAsDate are separate fields; neither is derived from
    ''' the other here.
    ''' </summary>
    Public TWICCHUIDExpirationDate As String 'The expiration date obtained from the card
    Public TWICCHUIDExpirationDateAsDate As Date 'The expiration date as a date
    Public TWICCHUIDAuthenticationKeyMap As String 'Hex-encoded string).
    Public TWICCHUIDIssuerAsymmetricSignature As String 'Hex-encoded string).
    Public TWICCHUIDIssuerAsymmetricSignatureCertificate As String 'Unassigned for 5.4 - 6.1

    ''' <summary>
    ''' Copies of the structure share these key bytes. They are also written whenever the record is
    ''' serialized, since no field is marked NonSerialized.
    ''' </summary>
    Public TWICPrivacyKey As Byte() 'From OSDP, or fixed in the station, used to decode the encrypted biometric from the TWIC card
    ''' <summary>
    ''' Separate from TWICPrivacyKey; nothing in this structure keeps the two in step.
    ''' </summary>
    Public TWICPrivacyKeyKey As String 'The PrivacyKeyKey as an ASCII byte string
    Public TWICPrivacyKeyAlgorithmIdentifier As Integer 'From OSDP, currently always zero
    Public TWICPrivacyKeyKeyIndex As Integer 'From OSDP, currently always a zero

    Public TWICCardholderFingerprints As String 'The encrypted biometric from the TWIC card 
    Public TWICCardholderFingerprintsEncipheredTemplate As String 'Not used
    Public TWICCardholderFingerprintsDecipheredTemplate As String 'Same as TWICCardholderFingerprints
    Public TWICCardholderFingerprintsDecipheredTemplateCBEFFHeader As String 'From deciphering by Bioscrypt
    Public TWICCardholderFingerprintsDecipheredTemplateCBEFFBiometricRecord As String 'From deciphering by Bioscrypt
    Public TWICCardholderFingerprintsDecipheredTemplateCBEFFHeaderAndBiometric As String 'TWICCDecipheredTemplateCBEFFHeader and TWICCardHolderDecipheredTemplateCBEFFBiometricRecord concatentated
    Public TWICCardholderFingerprintsDecipheredTemplateCBEFFSignature As String 'From deciphering by Bioscrypt
    Public TWICCardholderFingerprintsDecipheredTemplateCBEFFSignatureCertificate As String 'From deciphering by Bioscrypt
    Public TWICCardholderFingerprintsDecipheredTemplateCBEFFFASCN As String 'From deciphering by Bioscrypt

    Public TWICSecurityObject As String 'Read plus the CHUID
    Public TWICSecurityObjectMapping As String 'A unique collection of all SecurityObjectDataGroupHasg set into strings.
    Public TWICSecurityObjectSecurityObject As String 'From the read of the card
    Public TWICSecurityObjectSecurityObjectHashAlgorithm As String 'From the read of the card
    Public TWICSecurityObjectSecurityObjectDataGroupHash01 As String 'From the read of the card
    Public TWICSecurityObjectSecurityObjectDataGroupHash02 As String 'From the read of the card
    Public TWICSecurityObjectSecurityObjectDataGroupHash03 As String 'From the read of the card
    Public TWICSecurityObjectSecurityObjectDataGroupHash04 As String 'From the read of the card
    Public TWICSecurityObjectSecurityObjectDataGroupHash05 As String 'From the read of the card
    Public TWICSecurityObjectSecurityObjectDataGroupHash06 As String 'From the read of the card
    Public TWICSecurityObjectSecurityObjectDataGroupHash07 As String 'From the read of the card
    Public TWICSecurityObjectSecurityObjectDataGroupHash08 As String 'From the read of the card
    Public TWICSecurityObjectSecurityObjectDataGroupHash09 As String 'From the read of the card
    Public TWICSecurityObjectSecurityObjectDataGroupHash10 As String 'From the read of the card
    Public TWICSecurityObjectSecurityObjectDataGroupHash11 As String 'From the read of the card
    Public TWICSecurityObjectSecurityObjectDataGroupHash12 As String 'From the read of the card
    Public TWICSecurityObjectSecurityObjectDataGroupHash13 As String 'From the read of the card
    Public TWICSecurityObjectSecurityObjectDataGroupHash14 As String 'From the read of the card
    Public TWICSecurityObjectSecurityObjectDataGroupHash15 As String 'From the read of the card
    Public TWICSecurityObjectSecurityObjectDataGroupHash16 As String 'From the read of the card

End Structure
#End Region
