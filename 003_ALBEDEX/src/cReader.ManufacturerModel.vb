Imports ZenreRix
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing
Imports System.Drawing.Design
Imports System.Security.Permissions
Imports TracerX
Imports System.Net.Mail


Partial Public Class cReader
   Inherits ObjectBase
#Region "Exclude - no longer used"
#Region "Enumerations - not used"

#End Region
#End Region
#Region "Enumerations"

#Region "Enumerations - frequently used"
	''' <summary>
	''' Each model's numeric code is set explicitly, so reordering, inserting or removing members
	''' never shifts another member's code. Any place that keeps a model as its number depends on
	''' that number staying fixed. Add a new model with an unused code rather than renumbering an
	''' existing one.
	''' </summary>
	Public Enum enumManufacturerModel
		''' <summary>
		''' Zero is the default for any field or variable of this type, so a reader whose model was
		''' never set reads as None.
		''' </summary>
		<Description("None")> None = 0
		''' <summary>
		''' The generic models take the lowest codes, below the first maker block.
		''' </summary>
		<Description("Generic Magstripe")> GenericMagstripe = 1
		''' <summary>
		''' Codes 5 to 98 are unused, so the generic group has room to grow up to 98 before it meets
		''' the next block.
		''' </summary>
		<Description("Generic Wiegand")> GenericWiegand = 2
		''' <summary>
		''' The keypad variants take 3 and 4. They follow both plain generic models rather than
		''' sitting next to their own plain model, so a keypad model sits two codes above its plain
		''' model, not one.
		''' </summary>
		<Description("Generic Magstripe with Keypad")> GenericMagstripeWithKeypad = 3
		<Description("Generic Wiegand with Keypad")> GenericWiegandWithKeypad = 4
		''' <summary>
		''' This code is 99, so the AWID group starts one below its block of one hundred.
		''' </summary>
		<Description("AWID KP-6840")> AWIDKP6840 = 99
		''' <summary>
		''' This block runs from 100 to 107 with no gaps. Codes 108 to 199 stay unused, so a new
		''' model here can take 108.
		''' </summary>
		<Description("AWID LR-2000")> AWIDLR2000 = 100
		<Description("AWID MM-6800")> AWIDMM6800 = 101
		<Description("AWID MPR-2010BN")> AWIDMPR2010BN = 102
		<Description("AWID MPR-2010BR")> AWIDMPR2010BR = 103
		<Description("AWID MR-1824")> AWIDMR1824 = 104
		<Description("AWID SP-6820")> AWIDSP6820 = 105
		<Description("AWID SR-2400")> AWIDSR2400 = 106
		<Description("AWID UA-612")> AWIDUA612 = 107
		''' <summary>
		''' The 200 block holds seven models, 200 to 206, and leaves 207 to 299 unused.
		''' </summary>
		<Description("Bioscrypt 3D FastPass")> Bioscrypt3DFastPass = 200
		<Description("Bioscrypt PIV-Station")> BioscryptPIVStation = 201
		<Description("Bioscrypt V-Flex")> BioscryptVFlex = 202
		<Description("Bioscrypt V-Pass FX")> BioscryptVPassFX = 203
		<Description("Bioscrypt V-Prox")> BioscryptVProx = 204
		<Description("Bioscrypt V-Smart")> BioscryptVSmart = 205
		<Description("Bioscrypt V-Station")> BioscryptVStation = 206
		''' <summary>
		''' This maker's models fill 300 to 330 without a gap. Their order in the list follows the
		''' code, not the model number in the description.
		''' </summary>
		<Description("Farpointe MCR-403")> FarpointeMCR403 = 300
		<Description("Farpointe P-300 Cascade")> FarpointeP300Cascade = 301
		<Description("Farpointe P-300-H Cascade")> FarpointeP300HCascade = 302
		<Description("Farpointe P-400 Gibraltar")> FarpointeP400Gibraltar = 303
		<Description("Farpointe P-400-H Gibraltar")> FarpointeP400HGibraltar = 304
		<Description("Farpointe P-500 Alps")> FarpointeP500Alps = 305
		<Description("Farpointe P-500-H Alps")> FarpointeP500HAlps = 306
		<Description("Farpointe P-530 Euro")> FarpointeP530Euro = 307
		<Description("Farpointe P-530-A Euro")> FarpointeP530AEuro = 308
		<Description("Farpointe P-530-H Euro")> FarpointeP530HEuro = 309
		<Description("Farpointe P-600 Rocky")> FarpointeP600Rocky = 310
		<Description("Farpointe P-600-H Rocky")> FarpointeP600HRocky = 311
		<Description("Farpointe P-640 Patagonia")> FarpointeP640Patagonia = 312
		<Description("Farpointe P-640-A Patagonia")> FarpointeP640APatagonia = 313
		<Description("Farpointe P-640-H Patagonia")> FarpointeP640HPatagonia = 314
		<Description("Farpointe P-700 Yukon")> FarpointeP700Yukon = 315
		<Description("Farpointe P-700-H Yukon")> FarpointeP700HYukon = 316
		<Description("Farpointe Delta3")> FarpointeDelta3 = 317
		<Description("Farpointe Delta3-A")> FarpointeDelta3A = 318
		<Description("Farpointe Delta3-H")> FarpointeDelta3H = 319
		<Description("Farpointe Delta5")> FarpointeDelta5 = 320
		<Description("Farpointe Delta5-A")> FarpointeDelta5A = 321
		<Description("Farpointe Delta5-H")> FarpointeDelta5H = 322
		<Description("Farpointe Delta5.3")> FarpointeDelta53 = 323
		<Description("Farpointe Delta5.3-A")> FarpointeDelta53A = 324
		<Description("Farpointe Delta5.3-H")> FarpointeDelta53H = 325
		<Description("Farpointe Delta6.4")> FarpointeDelta64 = 326
		<Description("Farpointe Delta6.4-A")> FarpointeDelta64A = 327
		<Description("Farpointe Delta6.4-H")> FarpointeDelta64H = 328
		''' <summary>
		''' The last two codes in the 300 block, 329 and 330, carry a member name that keeps only
		''' the final letter of the model given in the description.
		''' </summary>
		<Description("Farpointe Conekt CSR-35P")> FarpointeConektP = 329
		<Description("Farpointe Conekt CSR-35L")> FarpointeConektL = 330
		''' <summary>
		''' The 400 block starts here and runs up to 490 in several runs with gaps between them: 400
		''' to 441, 451 to 461, 471 to 474, 481 to 486 and 490 alone. The gaps are not reserved by
		''' any member, so a new code must be checked against the whole list before use.
		''' </summary>
		<Description("HID bioCLASS Biometric Keypad")> HIDbioCLASSBiometricKeypad = 400
		<Description("HID DESFire 6073")> HIDDESFire6073 = 401
		<Description("HID DESFire 6077")> HIDDESFire6077 = 402
		<Description("HID EdgePlus E400")> HIDEdgePlusE400 = 403
		<Description("HID EdgePlus Solo ES400")> HIDEdgePlusSoloES400 = 404
		<Description("HID EdgeReader ER40")> HIDEdgeReaderER40 = 405
		<Description("HID EdgeReader ERP40")> HIDEdgeReaderERP40 = 406
		<Description("HID EdgeReader ERW400")> HIDEdgeReaderERW400 = 407
		<Description("HID EdgeReader Solo ESR40")> HIDEdgeReaderSoloESR40 = 408
		<Description("HID EdgeReader Solo ESRP40")> HIDEdgeReaderSoloESRP40 = 409
		<Description("HID EntryProx")> HIDEntryProx = 410
		<Description("HID MaxiProx 5375")> HIDMaxiProx5375 = 411
		<Description("HID MIFARE 6072")> HIDMIFARE6072 = 412
		<Description("HID MIFARE 6076")> HIDMIFARE6076 = 413
		<Description("HID MIFARE HID Format Secure Reader 6075")> HIDMIFAREHIDFormatSecureReader6075 = 414
		<Description("HID MIFARE HID Secure Format Keypad Reader 6071")> HIDMIFAREHIDSecureFormatKeypadReader6071 = 415
		<Description("HID MiniProx 5365")> HIDMiniProx5365 = 416
		<Description("HID MiniProx Hazardous Location 5365")> HIDMiniProxHazardousLocation5365 = 417
		<Description("HID MultiProx 5385")> HIDMultiProx5385 = 418
		<Description("HID Prox80 5405")> HIDProx805405 = 419
		<Description("HID ProxPoint Plus 6005")> HIDProxPointPlus6005 = 420
		<Description("HID ProxPro 5355")> HIDProxPro5355 = 421
		<Description("HID ProxPro II 5455")> HIDProxProII5455 = 422
		<Description("HID ProxPro with Keypad 5355")> HIDProxProwithKeypad5355 = 423
		<Description("HID R10 6100")> HIDR106100 = 424
		''' <summary>
		''' This description has two spaces between the model and its number. Any code that compares
		''' text against the descriptions must match that spacing exactly.
		''' </summary>
		<Description("HID R15  6140")> HIDR156140 = 425
		<Description("HID R30 6110")> HIDR306110 = 426
		<Description("HID R40 6120")> HIDR406120 = 427
		<Description("HID R90 Long Range")> HIDR90LongRange = 428
		<Description("HID RK40 Keypad 6130")> HIDRK40Keypad6130 = 429
		<Description("HID RKL55 LCD/Keypad")> HIDRKL55LCDKeypad = 430
		<Description("HID RKLB57 bioCLASS")> HIDRKLB57bioCLASS = 431
		<Description("HID RKLB57 bioCLASS Enroll")> HIDRKLB57bioCLASSEnroll = 432
		<Description("HID RP15 multiCLASS")> HIDRP15multiCLASS = 433
		<Description("HID RP40 multiCLASS")> HIDRP40multiCLASS = 434
		<Description("HID RPK40 multiCLASS")> HIDRPK40multiCLASS = 435
		<Description("HID RW100 Reader/Writer 6101")> HIDRW100ReaderWriter6101 = 436
		<Description("HID RW150 Reader/Writer 6141")> HIDRW150ReaderWriter6141 = 437
		<Description("HID RW300 Reader/Writer 6111")> HIDRW300ReaderWriter6111 = 438
		<Description("HID RW400 Reader/Writer 6121")> HIDRW400ReaderWriter6121 = 439
		<Description("HID RWK400 Reader/Writer Keypad")> HIDRWK400ReaderWriterKeypad = 440
		<Description("HID RWKL550 LCD Keypad 6171")> HIDRWKL550LCDKeypad6171 = 441
		''' <summary>
		''' These two codes sit inside the HID range, in the gap after 441, even though they belong
		''' to a different maker. Codes 442, 443 and 446 to 450 stay unused here.
		''' </summary>
		<Description("dormakaba Wireless Door Controller")> DORMAKABA_WDC = 444
		''' <summary>
		''' The keypad variant takes the code directly after the plain unit, 444 then 445.
		''' </summary>
		<Description("dormakaba Wireless Door Controller (Keypad)")> DORMAKABA_WDCK = 445
		''' <summary>
		''' Numbering resumes at 451 after the unused codes that follow 445.
		''' </summary>
		<Description("HID SmartID S10 DESFire")> HIDSmartIDS10DESFire = 451
		<Description("HID SmartID S10 Dual MIFARE")> HIDSmartIDS10DualMIFARE = 452
		<Description("HID SmartID S10 MIFARE")> HIDSmartIDS10MIFARE = 453
		<Description("HID SmartID S10 MIFARE (CSN Only)")> HIDSmartIDS10MIFARECSNOnly = 454
		<Description("HID SmartID S10 PIVII (FIPS 201)")> HIDSmartIDS10PIVIIFIPS201 = 455
		''' <summary>
		''' This name says S10 while its description says SK10. The same holds for several other
		''' keypad members nearby. The screens show the description text.
		''' </summary>
		<Description("HID SmartID SK10 DESFire with Keypad")> HIDSmartIDS10DESFireKeypad = 456
		<Description("HID SmartID SK10 Dual MIFARE Keypad")> HIDSmartIDS10DualMIFAREKeypad = 457
		<Description("HID SmartID SK10 MIFARE with Keypad")> HIDSmartIDSK10MIFAREKeypad = 458
		<Description("HID SmartID SK10 PIVII (FIPS 201) with Keypad")> HIDSmartIDS10PIVIIFIPS201Keypad = 459
		<Description("HID SmartID SW100 Reader/Writer")> HIDSmartIDSW100ReaderWriter = 460
		<Description("HID SmartID SWK100 Reader/Writer with Keypad")> HIDSmartIDSWK100ReaderWriterKeypad = 461
		''' <summary>
		''' This run starts at 471, leaving 462 to 470 unused.
		''' </summary>
		<Description("HID SmartTOUCH SB10 DESFire")> HIDSmartTOUCHSB10DESFire = 471
		<Description("HID SmartTOUCH SB10 MIFARE")> HIDSmartTOUCHSB10MIFARE = 472
		<Description("HID SmartTOUCH SBK10 DESFire with Keypad")> HIDSmartTOUCHSB10DESFireKeypad = 473
		<Description("HID SmartTOUCH SBK10 MIFARE with Keypad")> HIDSmartTOUCHSB10MIFAREKeypad = 474
		''' <summary>
		''' This run of six starts at 481, leaving 475 to 480 unused, and ends at 486.
		''' </summary>
		<Description("HID SmartTRANS SP10 DESFire and HID Prox")> HIDSmartTransSP10DESFire = 481
		<Description("HID SmartTRANS SP10 MIFARE and HID Prox")> HIDSmartTransSP10MIFARE = 482
		<Description("HID SmartTRANS SP10 PIVII (FIPS 201) and HID Prox")> HIDSmartTransSP10PIVIIFIPS201 = 483
		<Description("HID SmartTRANS SPK10 DESFire and HID Prox Keypad")> HIDSmartTransSP10DESFireKeypad = 484
		<Description("HID SmartTRANS SPK10 MIFARE and HID Prox Keypad")> HIDSmartTransSP10MIFAREKeypad = 485
		<Description("HID SmartTRANS SPK10 PIVII (FIPS 201) and HID Prox Keypad")> HIDSmartTransSP10PIVIIFIPS201Keypad = 486
		''' <summary>
		''' This model stands alone at 490, the last code in the 400 block, with 487 to 489 and 491
		''' to 499 unused.
		''' </summary>
		<Description("HID ThinLine II 5395")> HIDThinLineII5395 = 490
		''' <summary>
		''' The 500 block holds six codes, 500 to 505.
		''' </summary>
		<Description("Indala Classic Readers 603")> IndalaClassicReaders603 = 500
		<Description("Indala Keypad Reader FP506/507")> IndalaKeypadReaderFP506507 = 501
		<Description("Indala Legacy ASR-503")> IndalaLegacyASR503 = 502
		<Description("Indala Legacy ASR-505")> IndalaLegacyASR505 = 503
		<Description("Indala Long-Range Reader 620")> IndalaLongRangeReader620 = 504
		<Description("Indala Mid-Range Readers 610")> IndalaMidRangeReaders610 = 505
		''' <summary>
		''' The 600 block is the longest run without a gap, 600 to 632. Series-wide entries, such as
		''' the ones at 609, 610 and 628, sit between specific models, so a code's position does not
		''' tell a series entry apart from a single model.
		''' </summary>
		<Description("Galribex IntelliProx 2000")> GalribexIntelliProx2000 = 600
		<Description("Galribex MS-3000")> GalribexMS3000 = 601
		<Description("Galribex MS-4000")> GalribexMS4000 = 602
		<Description("Galribex MS-5000")> GalribexMS5000 = 603
		<Description("Galribex MS-7000")> GalribexMS7000 = 604
		<Description("Galribex NXT-1R Euro")> GalribexNXT1REuro = 605
		<Description("Galribex NXT-3R")> GalribexNXT3R = 606
		<Description("Galribex NXT-5R")> GalribexNXT5R = 607
		<Description("Galribex NXT-6RK")> GalribexNXT6RK = 608
		''' <summary>
		''' 609 and 610 name whole series rather than one unit. They come after the specific models
		''' of those series that were numbered before them.
		''' </summary>
		<Description("Galribex MS Series")> GalribexMSGeneric = 609
		<Description("Galribex NXT Series")> GalribexNXTGeneric = 610
		<Description("Galribex NXT-1RE")> GalribexNXT1RE = 611
		<Description("Galribex NXT-3RE")> GalribexNXT3RE = 612
		<Description("Galribex NXT-5RE")> GalribexNXT5RE = 613
		<Description("Galribex BioSync KBF-1FP")> GalribexBioSync1FP = 614
		<Description("Galribex BioSync KBF-2PR")> GalribexBioSync2PR = 615
		<Description("Galribex BioSync KBF-2SC")> GalribexBioSync2SC = 616
		<Description("Galribex BioSync KBF-3KP")> GalribexBioSync3PKP = 617
		''' <summary>
		''' For codes 618 to 621 the member name suffixes differ from the model suffixes in the
		''' descriptions. Only the description and the number tie a member to a device.
		''' </summary>
		<Description("Galribex BioSync B100-S")> GalribexBioSyncB100S = 618
		<Description("Galribex BioSync B100-PR")> GalribexBioSyncB100NH = 619
		<Description("Galribex BioSync B100-SC")> GalribexBioSyncB100MF = 620
		<Description("Galribex BioSync B100-KP")> GalribexBioSyncB100PADS = 621
		''' <summary>
		''' Codes 622 to 628 have member names that contain a card technology, while their
		''' descriptions give only the model code.
		''' </summary>
		<Description("Galribex 3M")> GalribexMIFARE3M = 622
		<Description("Galribex 5M")> GalribexMIFARE5M = 623
		<Description("Galribex 5M-KPD")> GalribexMIFARE5MKPD = 624
		<Description("Galribex 3M-E")> GalribexMIFARE3ME = 625
		<Description("Galribex 5M-E")> GalribexMIFARE5ME = 626
		''' <summary>
		''' The name puts the E last, but the description puts it before the keypad suffix.
		''' Searching for the model text must use the description's order.
		''' </summary>
		<Description("Galribex 5M-E-KPD")> GalribexMIFARE5MKPDE = 627
		<Description("Galribex M Series")> GalribexMIFAREGeneric = 628
		''' <summary>
		''' The variants at 629 to 632 come after the series entry at 628 rather than next to the
		''' models they extend, because they took the next free codes.
		''' </summary>
		<Description("Galribex NXT-3R HID")> GalribexNXT3RHID = 629
		<Description("Galribex NXT-5R HID")> GalribexNXT5RHID = 630
		<Description("Galribex NXT-3RE HID")> GalribexNXT3REHID = 631
		<Description("Galribex NXT-5RE HID")> GalribexNXT5REHID = 632
		''' <summary>
		''' The 700 block runs 700 to 703. The list is in code order, so MR-5 comes after MR-20.
		''' </summary>
		<Description("MSC BR-20")> MSCBR20 = 700
		<Description("MSC MR-10")> MSCMR10 = 701
		<Description("MSC MR-20")> MSCMR20 = 702
		<Description("MSC MR-5")> MSCMR5 = 703
		''' <summary>
		''' The 800 block's first run is 800 to 807. After it, 808 to 836 stay unused until the run
		''' that starts at 837.
		''' </summary>
		<Description("Sagem Morpho MA-120 PIV")> SagemMorphoMA120PIV = 800
		<Description("Sagem Morpho MA-500")> SagemMorphoMA500 = 801
		<Description("Sagem Morpho MA-520")> SagemMorphoMA520 = 802
		<Description("Sagem Morpho MA-520 PIV")> SagemMorphoMA520PIV = 803
		<Description("Sagem Morpho MA-521 TWIC Indoor")> SagemMorphoMA521TWICIndoor = 804
		<Description("Sagem Morpho MA-521 TWIC Outdoor")> SagemMorphoMA521TWICOutdoor = 805
		<Description("Sagem Morpho MorphoAccess100")> SagemMorphoMorphoAccess100 = 806
		<Description("Sagem Morpho MorphoSmart")> SagemMorphoMorphoSmart = 807
		' The first and the last of the Sagem models above.
		<Description("Sagem Morpho MA-120 PIV")> SAGEM_MA100 = SagemMorphoMA120PIV
		''' <summary>
		''' These two aliases add no new codes. Enum.GetValues returns their values again, so a list
		''' built from it holds 800 and 807 twice, each with the same description text. ToString on
		''' 800 or 807 may return either the alias or the original name, so code must compare by
		''' value, not by name.
		''' </summary>
		<Description("Sagem Morpho MorphoSmart")> SAGEM_MA500 = SagemMorphoMorphoSmart
		''' <summary>
		''' Aperio and Sargent lock models continue in the 800 block after the Sagem readers, from
		''' 837 to 860.
		''' </summary>
		<Description("Aperio Securitron R100")> APERIO_SecuritronR100 = 837
		<Description("Aperio HES KS100 Cabinet Lock")> APERIO_HESKS100 = 838
		<Description("Aperio AS100 Sensor")> APERIO_AS100 = 839
		<Description("Aperio European C100")> APERIO_C100 = 840
		<Description("Aperio European E100")> APERIO_E100 = 841
		<Description("Aperio European L100")> APERIO_L100 = 842
		<Description("Aperio Medeco E-Cylinder")> APERIO_Medeco = 843
		<Description("Aperio Adams Rite E-Force")> APERIO_AdamsEForce = 844
		<Description("Aperio Cabinet Lock")> APERIO_CabinetLock = 845
		<Description("Aperio Sargent v.N2")> APERIO_SargentN2 = 846
		<Description("Aperio Sargent v.N2 with Keypad")> APERIO_SargentN2Keypad = 847
		<Description("Aperio Sargent Commericial")> APERIO_SargentCommercial = 848
		<Description("Aperio IN100")> APERIO_IN100 = 849
		<Description("Aperio E100 Keypad")> APERIO_E100Keypad = 850
		<Description("Aperio ES100")> APERIO_ES100 = 851
		<Description("Aperio G100")> APERIO_G100 = 852
		<Description("Aperio H100")> APERIO_H100 = 853
		<Description("Aperio L100 Keypad")> APERIO_L100Keypad = 854
		<Description("Aperio P100")> APERIO_P100 = 855
		<Description("Aperio AU100")> APERIO_AU100 = 856
		<Description("Aperio AU100 Keypad")> APERIO_AU100Keypad = 857
		''' <summary>
		''' 858 to 860 are the last codes in the 800 block and belong to a different maker from 837
		''' to 857. 861 to 899 stay unused.
		''' </summary>
		<Description("Sargent Harmony Series H1 Cylindrical")> SargentH1Cylindrical = 858
		<Description("Sargent Harmony Series H1 Mortise")> SargentH1Mortise = 859
		<Description("Sargent Harmony Series H1 Exit")> SargentH1Exit = 860
		''' <summary>
		''' The 900 block's first run is 900 to 906. The next group starts at 950, not at 907.
		''' </summary>
		<Description("XceedID XF1050")> XceedIDXF1050 = 900
		<Description("XceedID XF1060")> XceedIDXF1060 = 901
		<Description("XceedID XF1100")> XceedIDXF1100 = 902
		<Description("XceedID XF1500")> XceedIDXF1500 = 903
		<Description("XceedID XF1560")> XceedIDXF1560 = 904
		<Description("XceedID XF2100")> XceedIDXF2100 = 905
		<Description("XceedID XF2110 Keypad")> XceedIDXF2110Keypad = 906
		''' <summary>
		''' The member names and descriptions in this group name different makers. Only the
		''' description text reaches the screens.
		''' </summary>
		<Description("Schlage PR10")> IngersollRandaptiQPR10 = 950
		''' <summary>
		''' Each name in this run repeats the group prefix. The part after it is the only piece that
		''' matches the model in the description.
		''' </summary>
		<Description("Schlage SM10")> IngersollRandaptiQSM10 = 951
		<Description("Schlage MT11")> IngersollRandaptiQMT11 = 952
		<Description("Schlage MT15")> IngersollRandaptiQMT15 = 953
		<Description("Schlage MTK15")> IngersollRandaptiQMT15K = 954
		<Description("Schlage MT11-485")> IngersollRandaptiQMT11_485 = 955
		<Description("Schlage MT15-485")> IngersollRandaptiQMT15_485 = 956
		<Description("Schlage MTK15-485")> IngersollRandaptiQMT15K_485 = 957
		<Description("Allegion NDE")> IngersollRandENGAGE = 958
		<Description("Allegion LE Series")> IngersollRandLESeries = 959
		''' <summary>
		''' This maker's run covers 960 to 965 and then 968. 966 and 967 belong to another maker,
		''' declared below.
		''' </summary>
		<Description("Simons Voss Smart Handle")> SIMONSVOSS_SmartHandle = 960
		<Description("Simons Voss Smart Cylinder")> SIMONSVOSS_SmartCylinder = 961
		<Description("Simons Voss Smart Keypad")> SIMONSVOSS_SmartKeypad = 962
		<Description("Simons Voss Smart Padlock")> SIMONSVOSS_SmartPadlock = 963
		<Description("Simons Voss Smart Handle DM")> SIMONSVOSS_SmartHandleDM = 964
		<Description("Simons Voss Smart Cylinder, Secondary")> SIMONSVOSS_SmartCylinder_Secondary = 965
		''' <summary>
		''' This member is declared before 966 and 967 but has the higher code.
		''' System.Enum.GetValues returns members sorted by value, not by declaration order. A list
		''' built from it therefore shows the two Allegion exit devices before this handle.
		''' </summary>
		<Description("Simons Voss Smart Handle AX")> SIMONSVOSS_SmartHandleAX = 968
		''' <summary>
		''' These two fill 966 and 967. Together with 968 they close the 900 block, so 969 to 999
		''' stay unused.
		''' </summary>
		<Description("Allegion Exit Device (RM)")> ALLEGION_Exit_RM = 966
		<Description("Allegion Exit Device (RU)")> ALLEGION_Exit_RU = 967
		''' <summary>
		''' The 1000 block mixes Allegion reader series with the generic OSDP entries that follow. A
		''' new model here takes the next unused code after 1005.
		''' </summary>
		<Description("Allegion AD-400 Series")> IngersollRandAD400Generic = 1000
		''' <summary>
		''' Within 1000 to 1003 the codes do not follow the series numbers: the 400 series takes
		''' 1000 and the 300 series 1001, and the keypad versions repeat that order at 1002 and
		''' 1003.
		''' </summary>
		<Description("Allegion AD-300 Series")> IngersollRandAD300Generic = 1001
		<Description("Allegion AD-400 w/Keypad")> IngersollRandAD400Keypad = 1002
		<Description("Allegion AD-300 w/Keypad")> IngersollRandAD300Keypad = 1003
		''' <summary>
		''' The generic OSDP entries sit at the end, not with the generic models at 1 to 4. A
		''' code-based check for "generic" models must therefore cover both ranges.
		''' </summary>
		<Description("Generic OSDP Reader")> GenericOSDPReader = 1004
		''' <summary>
		''' The keypad form of the generic OSDP reader follows it directly at 1005, the highest code
		''' in the enumeration.
		''' </summary>
		<Description("Generic OSDP Reader with Keypad")> GenericOSDPReaderWithKeypad = 1005
	End Enum

#End Region

#Region "Enumerations - not as frequently used"

#End Region

#End Region

#Region "Variables"

#End Region


#Region "Methods that simply call the corresponding method in a static class"
#End Region

End Class
