Imports System.Data.SqlServerCe
Imports System.IO

Module modVAR

    Public sV As sMAIN

#Region "AxCrypt"
    Public AXCRYPT_REG_PATH As String = "HKEY_CURRENT_USER\Software\Axantum\AxCrypt"
    Public AXCRYPT_REG_PATH_VAR As String = "ServerMode"
#End Region

#Region "ENUM's and Structures"

    Public Enum eTABLETYPE_GUIDS
        BY_ENTRY
        BY_CONDITION
        BY_MEDICINE
        BY_TABLE_GUID
        BY_PERSON
        BY_PHYSICIAN
        BY_FILES
        BY_PIT
        BY_DATE
        BY_MEDICINE_ENTRIES
        MEDICINE_ENTRY
    End Enum

    Public Enum eEVENT_DATESELECTIONTYPE
        BY_DATE_ONLY
        BY_DATE_STARTING
        BY_DATE_ENDING
        BY_DATE_RANGE
    End Enum

    Public Enum eEVENT_TYPE
        ADD
        EDIT
    End Enum

    Public Enum ePANEL_PROFILE
        CREATENEW
        READWRITE
        PREVIEWIMAGE
        OVERVIEW
        WELCOME
        NONE
        SEARCH
        OVERPRT
    End Enum

    Public Enum ePANEL_OP_PANELS
        NONE
        MAIN
        MEDICINE_USAGE
        ADVANCED
    End Enum

    Public Enum ePRINT_PROFILE
        OVERVIEW_UNSPECIFIED
        SINGLE_APPOINTMENT
        CURRENT_MEDICINE_USE
        MEDICINE_USE_HISTORY
        TOPIC_HISTORY
        PHYSICAN_HISTORY
    End Enum

    Public Enum eFILES_MNU_CALLER
        eLSTENTRYCHILDREN
        eLSTCOND_ITEMS
    End Enum

    Public Enum eSTATF
        LINEAR
        LOGARITHMIC = 2
        EXPONENTIAL = 3
        POWER = 4
    End Enum

    Public Enum eINPUTDEVICE
        MOUSEKEYBOARD
        TOUCHSCREEN_OR_PEN
    End Enum

    Public Enum eORDER
        ASCENDING
        DESCENDING
    End Enum

    Public Structure sMAIN
        Dim DATA As sMAIN_DATA
        Dim MEDREC_LANG As sMAIN_LANG
        Dim CUR_GUID As sMAIN_CUR_GUID
        Dim CUR_OTHER As sMAIN_CUROTHER
        Dim PERSONS As List(Of clsDB_PersonItem)
        Dim PERSON_EVENTS As sMAIN_PERSONEVENTS
        Dim AUTHENTICATION As sMAIN_AUTHENTICATION
        Dim PHYSICIAN_EVENTS As sMAIN_PHYSICIANEVENTS
        Dim MEDICINE_EVENTS As sMAIN_MEDICINEEVENTS
        Dim MEDICINE_ENTRIES_EVENTS As sMAIN_MEDICINEENTRIESEVENTS
        Dim PIT_EVENTS As sMAIN_PITEVENTS
        Dim PIT_ENTRIES_EVENTS As sMAIN_PITENTRIESEVENTS
        Dim ENTRY_EVENTS As sMAIN_ENTRYEVENTS
        Dim FILE_EVENTS As sMAIN_FILEEVENTS
        Dim OVERVIEW As sMAIN_OVERVIEW
        Dim TOPICGROUPS_EVENTS As sMAIN_TOPICGROUPSEVENTS
        Dim PRINT_EVENTS As sMAIN_PRINTEVENTS
        Dim PIT_ENTRIES_PRESETS As sMAIN_PITENTRIES_PRESETS_EVENTS
        Dim INPUT_DEVICE As eINPUTDEVICE
    End Structure

    ''' <summary>
    ''' MAIN APPLICATION DATABASE RELATED VARIABLES
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure sMAIN_DATA
        Dim DBCONN_STR As String
        Dim DBFULLPATH As String
        Dim DBCONN As SqlCeConnection
        Dim DB_REQUIRED_VERSION As Integer
        Dim DBPWD As String
        Dim DB_Reader As SqlCeDataReader
        Dim DATA_REFRESH As Boolean
    End Structure

    ''' <summary>
    ''' VARIABLES SPECIFIC TO STORING AUTHENTICATION INFORMATION
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure sMAIN_AUTHENTICATION
        Dim PERSON_GUID As Guid
        Dim DIALOG_TEXT As String
        Dim AUTHENTICATION_SUCCESS As Boolean
        Dim AUTH_CACHE() As sMAIN_AUTHENTICATION_CACHE
        Dim DB_AUTH As sMAIN_AUTHENTICATION_DB
    End Structure
    Public Structure sMAIN_AUTHENTICATION_CACHE
        Dim PERSON_GUID As Guid
        Dim PERSON_HASHPWD As String
    End Structure
    Public Structure sMAIN_AUTHENTICATION_DB
        Dim OPENDB_ENCRYPTED As Boolean
        Dim OPENDB_PATH As String
        Dim OPENDB_EPWD() As Byte
        Dim TOOPEN_PATH As String
        Dim TOOPEN_PWD As String
        Dim PWDPOPUP As Boolean
    End Structure

    ''' <summary>
    ''' NATIONAL LANGUAGE RELATED VARIABLES
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure sMAIN_LANG
        Dim LANGUAGE_NON_ENGLISH As Boolean
        Dim XMLfileFullPath As String
        Dim objNLWORDS As List(Of clsLANGXMLtype)
    End Structure

    Public Structure sMAIN_CUROTHER

        ''' <summary>
        ''' PANEL TO SHOW IN UI (ADD OR EDIT EVENT)
        ''' </summary>
        ''' <remarks></remarks>
        Dim SELECTED_ENTRY_PANEL As ePANEL_PROFILE
        Dim SELECTED_ENTRY_PANEL_PERSON As Guid

        ''' <summary>
        ''' GUID OF A NEW CONDITION FOR WHICH SOME ADDITIONAL ACTIONS NEED TO TAKE PLACE WITHIN THE APPLICATION
        ''' </summary>
        ''' <remarks></remarks>
        Dim CONDITION_NEW_GUID As Guid

        ''' <summary>
        ''' TO INDICATE IF THE CONDITION EDIT EVENT WAS SUCCESSFUL
        ''' </summary>
        ''' <remarks></remarks>
        Dim CONDITION_UPDATE_SUCCESS As Boolean

        ''' <summary>
        ''' FOR HOLDING THE APPOINTMENT INFORMATION WHICH NEEDS TO BE COMMUNICATED TO OUTLOOK
        ''' </summary>
        ''' <remarks></remarks>
        Dim ENTRY_APPTO_OUTLOOK As sOAPP_TYPE

        ''' <summary>
        ''' MAINOVERVIEW VIEW NEEDS TO BE REFRESHED
        ''' </summary>
        ''' <remarks></remarks>
        Dim MAINOVERVIEW_REFRESH As Boolean

        ''' <summary>
        ''' INDICATES IF THE WIZARD WAS CANCELLED FOR THE FIRST RUN
        ''' </summary>
        ''' <remarks></remarks>
        Dim WIZARD_CANCELLED As Boolean

    End Structure

    Public Structure sMAIN_CUR_GUID

        ''' <summary>
        ''' CURRENTLY SELECTED PERSON ID
        ''' </summary>
        ''' <remarks></remarks>
        Dim SELECTED_PERSON_GUID As Guid

        ''' <summary>
        ''' CURRENTLY SELECTED CONDITION GUID
        ''' </summary>
        ''' <remarks></remarks>
        Dim SELECTED_CONDITION_GUID As Guid

        ''' <summary>
        ''' CURRENTLY SELECTED ENTRY GUID
        ''' </summary>
        ''' <remarks></remarks>
        Dim SELECTED_ENTRY_GUID As Guid

        ''' <summary>
        ''' CURRENTLY SELECTED FILE GUID
        ''' </summary>
        ''' <remarks></remarks>
        Dim SELECTED_FILE_GUID As Guid

    End Structure

    ''' <summary>
    ''' VARIABLES SPECIFIC TO THE PERSON ENTITY WITHIN THE APPLICATION
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure sMAIN_PERSONEVENTS
        Dim IO_PWD As String
        Dim IO_PWD_NEW As String
        Dim IO_PWD_NEW_CHANGE As Boolean
        Dim IO_NAME As String
        Dim PERSON_EVENT As eEVENT_TYPE
        Dim PERSON_UPDATE_SUCCESS As Boolean
    End Structure

    ''' <summary>
    ''' VARIABLES SPECIFIC TO THE PHYSICIAN ENTITY WITHIN THE APPLICATION
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure sMAIN_PHYSICIANEVENTS
        Dim PHYSICIAN_EVENT As eEVENT_TYPE
        Dim PHYSICIAN_CUR_GUID As Guid
        Dim PHYSICIAN_UPDATE_SUCCESS As Boolean
    End Structure

    ''' <summary>
    ''' VARIABLES SPECIFIC TO THE MEDICINE ENTITY WITHIN THE APPLICATION
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure sMAIN_MEDICINEEVENTS
        Dim MEDICINE_EVENT As eEVENT_TYPE
        Dim MEDICINE_CUR_GUID As Guid
        Dim MEDICINE_UPDATE_SUCCESS As Boolean
    End Structure

    ''' <summary>
    ''' VARIABLES SPECIFIC TO THE MEDICINE ENTRIES ENTITY WITHIN THE APPLICATION
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure sMAIN_MEDICINEENTRIESEVENTS
        Dim MEDICINEENTRY_EVENT As eEVENT_TYPE
        Dim MEDICINEENTRY_CUR_GUID As Guid
        Dim MEDICINEENTRY_PARENT_ENTRY_GUID As Guid
        Dim MEDICINEENTRY_PARENT_CONDITION_GUID As Guid
        Dim MEDICINEENTRY_UPDATE_SUCCESS As Boolean
    End Structure
    
    ''' <summary>
    ''' VARIABLES SPECIFIC TO THE PIT-ENTRIES ENTITY WITHIN THE APPLICATION
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure sMAIN_PITENTRIESEVENTS
        Dim PIT_ENTRY_EVENT As eEVENT_TYPE
        Dim PIT_ENTRY_CUR_GUID As Guid
        Dim PIT_ENTRY_PARENT_PIT_GUID As Guid
        Dim PIT_ENTRY_UPDATE_SUCCESS As Boolean
        Dim PIT_UNIT As String
        Dim PIT_ENTRY_NEWVALUE_WASCREATED As Boolean
        Dim PIT_ADVVIEW_DTS() As sPIT_DATASETS
        Dim PIT_ADVVIEW_EVENTS() As sPIT_EVENTSETS
    End Structure

    ''' <summary>
    ''' VARIABLES SPECIFIC TO THE PIT-ENTRIES-PRESETS ENTITY WITHIN THE APPLICATION
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure sMAIN_PITENTRIES_PRESETS_EVENTS
        Dim PIT_ENTRYPRESET_UPDATE_SUCCESS As Boolean
    End Structure

    ''' <summary>
    ''' VARIABLES SPECIFIC TO THE PIT-MASTER ENTITY WITHIN THE APPLICATION
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure sMAIN_PITEVENTS
        Dim PIT_EVENT As eEVENT_TYPE
        Dim PIT_CUR_GUID As Guid
        Dim PIT_PARENT_ENTRY_GUID As Guid
        Dim PIT_UPDATE_SUCCESS As Boolean
    End Structure

    ''' <summary>
    ''' VARIABLES SPECIFIC TO THE ENTRY ENTITY WITHIN THE APPLICATION
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure sMAIN_ENTRYEVENTS
        Dim ENTRY_UPDATE_SUCCESS As Boolean
    End Structure

    ''' <summary>
    ''' VARIABLES SPECIFIC TO THE FILE ENTITY WITHIN THE APPLICATION
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure sMAIN_FILEEVENTS
        Dim FILE_EVENT As eEVENT_TYPE
        Dim FILE_CUR_GUID As Guid
        Dim FILE_UPDATE_SUCCESS As Boolean
    End Structure

    ''' <summary>
    ''' VARIABLES SPECIFIC TO THE MAINOVERVIEW AND MAINOVERVIEW_DATE_SELECT WITHIN THE APPLICATION
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure sMAIN_OVERVIEW
        Dim DTSEL_TBL As eTABLETYPE_GUIDS
        Dim DTSEL_TBL_CANCEL As Boolean
        Dim DTSEL_TBL_SELECTION_TOPICS() As Guid
        Dim DTSEL_TBL_SELECTION_PHYSICIANS() As Guid
        Dim DTSEL_TBL_SELECTION_ENTRIES() As Guid
        Dim DTSEL_TBL_SELECTION_MEDICINE() As Guid
        Dim DTSEL_DATESELTYPE As eEVENT_DATESELECTIONTYPE
        Dim DTSEL_DATE1 As Date
        Dim DTSEL_DATE2 As Date
    End Structure

    ''' <summary>
    ''' VARIABLES SPECIFIC TO THE TOPIC-GROUP ENTITY WITHIN THE APPLICATION
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure sMAIN_TOPICGROUPSEVENTS
        Dim TOPICGROUP_EVENT As eEVENT_TYPE
        Dim TOPICGROUP_CUR_GUID As Guid
        Dim TOPICGROUP_UPDATE_SUCCESS As Boolean
    End Structure

    ''' <summary>
    ''' VARIABLES SPECIFIC TO THE PRINT ENTITY WITHIN THE APPLICATION
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure sMAIN_PRINTEVENTS
        Dim PRINT_PROFILE As ePRINT_PROFILE
        Dim PRINT_ENTRY_GUID As Guid
    End Structure

    Public Structure sTOPICGROUP_TYPE
        Dim [GUID] As Guid
        Dim PERSON_GUID As Guid
        Dim GROUP_NAME As String
    End Structure
    Public Structure sTOPIC_TYPE
        Dim [GUID] As Guid
        Dim PERSON_GUID As Guid
        Dim GROEP_GUID As Guid
        Dim CONDITION_NAME As String
        Dim GROUP_NAME As String
    End Structure
    Public Structure sENTRY_TYPE
        Dim [GUID] As Guid
        Dim CONDITION_GUID As Guid
        Dim PERSON_GUID As Guid
        Dim PHYSICIAN_GUID As Guid
        Dim TITLE As String
        Dim eDATE As Date
        Dim CONTENT As String
    End Structure
    Public Structure sFILE_TYPE
        Dim [GUID] As Guid
        Dim ENTRY_GUID As Guid
        Dim CONDITION_GUID As Guid
        Dim PERSON_GUID As Guid
        Dim FILENAME As String
        Dim FILESIZE As Int64
        Dim FULLFILEPATH As String
        Dim FILEDATE As Date
        Dim COMMENTS As String
    End Structure
    Public Structure sPIT_TYPE
        Dim [GUID] As Guid
        Dim ENTRY_GUID As Guid
        Dim PERSON_GUID As Guid
        Dim CONDITION_GUID As Guid
        Dim PIT_NAME As String
        Dim PIT_UNIT As String
        Dim PIT_COMMENTS As String
        Dim PIT_ACTIVE As Boolean
    End Structure
    Public Structure sPIT_ENTRIES_PRESETS_TYPE
        Dim [GUID] As Guid
        Dim PIT_GUID As Guid
        Dim ENTRY_GUID As Guid
        Dim PERSON_GUID As Guid
        Dim CONDITION_GUID As Guid
        Dim CHILD_PIT_GUID As Guid
        Dim CHILD_ENTRY_GUID As Guid
    End Structure
    Public Structure sPIT_ENTRY_TYPE
        Dim [GUID] As Guid
        Dim PIT_GUID As Guid
        Dim ENTRY_GUID As Guid
        Dim PERSON_GUID As Guid
        Dim CONDITION_GUID As Guid
        Dim PIT_VALUE As Double
        Dim PIT_DATETIME As Date
    End Structure
    Public Structure sPERSON_TYPE
        Dim [GUID] As Guid
        Dim NAME As String
        Dim HASHEDPWD As String
        Dim ISDEFAULT As Boolean
        Dim ADVVIEW_COLS As String
    End Structure
    Public Structure sPHYSICIAN_AC_CONTACT_TYPE
        Dim EMPTY As Boolean
        Dim ADDRESS As String
        Dim TEL As String
        Dim EMAIL As String
    End Structure
    Public Structure sPHYSICIAN_TYPE
        Dim [GUID] As Guid
        Dim PERSON_GUID As Guid
        Dim NAME As String
        Dim SPECIALIZATION As String
        Dim MEDINSTITUTE As String
        Dim ADDRESS As String
        Dim TEL As String
        Dim EMAIL As String
        Dim COMMENTS As String
    End Structure
    Public Structure sMEDICINE_TYPE
        Dim [GUID] As Guid
        Dim PERSON_GUID As Guid
        Dim NAME As String
        Dim CONCENTRATION As String
        Dim MEDTYPE As String
        Dim MEDCLASS As String
        Dim COMMENTS As String
    End Structure
    Public Structure sMEDICINEENTRY_TYPE
        Dim [GUID] As Guid
        Dim MEDICINE_GUID As Guid
        Dim ENTRY_GUID As Guid
        Dim PERSON_GUID As Guid
        Dim CONDITION_GUID As Guid
        Dim STARTDATE As Date
        Dim ENDDATE As Date
        Dim NOENDDATE As Boolean
        Dim QUANTITY As String
        Dim UNIT As String
        Dim SCHEDULE As String
        Dim COMMENTS As String
    End Structure
    
    Public Structure sPIT_DATASETS
        Dim PIT_GUID As Guid
        Dim PIT_NAME As String
        Dim PIT_UNIT As String
        Dim PERSON_OWNER_NAME As String
        Dim PERSON_OWNER_GUID As Guid
    End Structure

#Region "Outlook Calendar communication"

    Public Structure sOAPP_TYPE
        Dim SUBJECT As String
        Dim BODY As String
        Dim LOCATION As String
        Dim APPSTART As Date
        Dim APPEND As Date
        Dim REMINDER As Boolean
        Dim REMINDERBEFOREMIN As Int32
    End Structure

#End Region

    Public Structure sPIT_EVENTSETS
        Dim oTOPIC As sTOPIC_TYPE
    End Structure

    Public Structure sCUSTOMDATERANGE
        Dim ENABLED As Boolean
        Dim m_TYPE As eEVENT_DATESELECTIONTYPE
        Dim DATE1 As Date
        Dim DATE2 As Date
    End Structure

#End Region

    Public P As Char = "%"c

    Public AXBATCHID As Int32 = 2828

#Region "AxCrypt"
    Public AXCRYPT_ERRMSG_UNABLE_TO_OPEN_FILE As String = pDisplayText("Unable to open encrypted file.", 481)
    Public AXCRYPT_ERRMSG_LOCATE_AXCRYPT As String = pDisplayText("Failed to locate AxCrypt executable.", 482)
    Public AXCRYPT_ERRMSG_SUREISINSTALLED As String = pDisplayText("Please make sure that AxCrypt is properly installed before using this function.", 483)
    Public AXCRYPT_ERRMSG_REG_READ_FAILED As String = pDisplayText("Failed to read valid AxCrypt registry values.", 484)
    Public AXCRYPT_ERRMSG_REG_SET_FAILED As String = pDisplayText("Failed to set valid AxCrypt registry values.", 485)
    Public AXCRYPT_ERRMSG_REG_RESET_FAILED As String = pDisplayText("Failed to reset valid AxCrypt registry values.", 486) & vbNewLine & vbNewLine & pDisplayText("Proper function of AxCrypt might be compromised. Please re-install AxCrypt or manually adapt AxCrypt registry key 'ServerMode' to zero to restore baseline function of AxCrypt outside of MedRec.", 487)
    Public AXCRYPT_ERRMSG_REINSTALL As String = pDisplayText("Proper function of AxCrypt might be compromised. Please re-install AxCrypt or manually adapt AxCrypt registry key 'ServerMode' to zero to restore baseline function of AxCrypt outside of MedRec.", 487)
    Public AXCRYPT_ERRMSG_DECRYPTEDFILENOTFOUND As String = pDisplayText("The decrypted file was not found were expected.", 488)
    Public AXCRYPT_ERRMSG_BADEXIT As String = pDisplayText("AxCrypted failed decrypting the file.", 489)

#End Region

End Module
