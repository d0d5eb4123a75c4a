-- Schema of an empty group database. The build makes GroupTemplate.mdb from it;
-- New Group copies that file.
CREATE TABLE Client (ID INTEGER PRIMARY KEY AUTOINCREMENT, Name TEXT, EmailAddress TEXT, PhoneNumber TEXT, FaxNumber TEXT, SerialNumber TEXT, SelcallID INT, SixDigitID INT, ScramblerCode INT, RemoteAccessPin INT, HoppingPrefix INT, DateModified DATETIME, DateCreated DATETIME);
CREATE TABLE Channel (ID INTEGER PRIMARY KEY AUTOINCREMENT, ClientID INT, ChannelNumber INT, RXFrequency INT, TXFrequency INT, Mode INT, PowerSelect INT, Antenna INT, SelcallType INT);
CREATE TABLE ScanTableElement (ID INTEGER PRIMARY KEY AUTOINCREMENT, ClientID INT, ChannelNumber INT);
CREATE TABLE SystemSettings (ID INTEGER PRIMARY KEY AUTOINCREMENT, ClientID INT, LineOutLevelLocal INT, LineInLevelLocal INT, LineOutLevelAux INT, BacklightLevel INT, BacklightTimeout INT, ALEEnabled INT, RemoteConfiguration INT, ScanDwell INT, ScanResumeTime INT, NoiseReductionLevel INT, DiallingMethod INT, DialToneWait INT, DTMFToneLength INT, WaitForAnswer INT, WaitForRing INT, LineReversal INT, RingTillAnswer INT, RingTillHangup INT, CallLength INT, PeriodicBeacon INT, AutoVox INT, VoxTimeout INT, VoxHangTime INT, VoxSensitivity INT, HangupCounts INT, TelcallNumberLength INT, Country INT, StartupScan INT, ScanMute INT, ChargingMethod INT, STDDigits INT, PABXPrefix TEXT, BusyOnTime INT, BusyOffTime INT, RingOnTime1 INT, RingOffTime1 INT, RingOnTime2 INT, RingOffTime2 INT);
CREATE TABLE BarredPrefixes (ID INTEGER PRIMARY KEY AUTOINCREMENT, ClientID INT, Prefix TEXT);
CREATE TABLE TollFreePrefixes (ID INTEGER PRIMARY KEY AUTOINCREMENT, ClientID INT, Prefix TEXT);
CREATE TABLE STDPrefixes (ID INTEGER PRIMARY KEY AUTOINCREMENT, ClientID INT, Prefix TEXT);
CREATE TABLE PresetNumber (ID INTEGER PRIMARY KEY AUTOINCREMENT, ClientID INT, Entry INT, PhoneNumber TEXT);
CREATE TABLE PhoneAccess (ID INTEGER PRIMARY KEY AUTOINCREMENT, ClientID INT, IDLength INT, StartID INT, EndID INT, AccessLevel INT);
CREATE TABLE TxcvrAccess (ID INTEGER PRIMARY KEY AUTOINCREMENT, ClientID INT, IDLength INT, StartID INT, EndID INT, AccessLevel INT);
CREATE TABLE SecureKey (ID INTEGER PRIMARY KEY AUTOINCREMENT, ClientID INT, IDLength INT, StartID INT, EndID INT, CallKey INT);
CREATE TABLE ALEPhoneAccess (ID INTEGER PRIMARY KEY AUTOINCREMENT, ClientID INT, Slot INT, AccessLevel INT);
CREATE TABLE ALETxcvrAccess (ID INTEGER PRIMARY KEY AUTOINCREMENT, ClientID INT, Slot INT, AccessLevel INT);
