' Declares the numbered steps of a state machine for this form. Members after the first take no
' explicit value, so each one is one higher than the member before it.
Partial Public Class frmSendingSNToEngineFromFile
    Inherits System.Windows.Forms.Form

    Public Enum STATE_MACHINE
        ''' <summary>
        ''' Numbering starts at 0, so the 40 members down to CANCEL_STATE run from 0 to 39.
        ''' Inserting a member anywhere shifts every value after it.
        ''' </summary>
        PREP_FOR_GET_PORTS_STATE = 0
        GET_PORTS_STATE
        OPEN_PORT_STATE
        SEARCH_FOR_TIU_STATE
        GET_PASSWORD_STATE
        SCAN_DISABLE_STATE
        CHECK_FOR_ENGINES_STATE
        SET_WORKING_ADDRESS_STATE
        SET_SCS_MODE_STATE
        SET_THROTTLE_STATE
        SET_VOLUME_STATE
        SET_LIGHTS_STATE
        SET_QUALITY_STATE
        GET_ENGINE_TYPE_STATE
        LONG_ADDRESS_SUPPORT_STATE
        EXTENDED_ADDRESS_SUPPORT_STATE
        ENGINE_MEMORY_SIZE_STATE
        PREP_FOR_READ_DATA_STATE
        READ_DATA_STATE
        FINAL_READ_DATA_STATE
        MERGE_NEW_MFG_DATA_STATE
        SET_FAST_PROGRAMMING_MODE_STATE
        PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE
        ERASE_SECTOR_STATE
        BEGIN_WRITE_SECTOR_STATE
        WRITE_SECTOR_DATA_STATE
        CHECK_WRITE_SECTOR_RESPONSE_STATE
        VERIFY_SECTOR_STATE
        COMPLETE_ERASE_AND_WRITE_SECTOR_STATE
        SET_NORMAL_PROGRAMMING_MODE_STATE
        SET_VOLUME_HIGH_STATE
        SET_HORN_OFF_STATE
        SET_BELL_OFF_STATE
        SET_TIU_SCAN_ENABLE_STATE
        APPEND_TO_FILE_STATE
        SET_SCS_MODE_2ND_TIME_STATE
        SEND_STARTUP_STATE
        SEND_FEATURE_RESET_STATE
        COMPLETE_STATE
        CANCEL_STATE
        'Additional states for End User Read Engine Data
        PREP_FOR_DATA_READ_STATE
        READ_MFG_DATA_STATE
        DISPLAY_MFG_DATA_STATE
        READ_LOADER_DATA_STATE
        DISPLAY_LOADER_DATA_STATE
        READ_DSP_CODE_DATA_STATE
        DISPLAY_DSP_CODE_DATA_STATE
        RESTORE_VOLUME_STATE
        HORN_OFF_STATE
        BELL_OFF_STATE
        SCAN_ENABLE_STATE
    End Enum

End Class
