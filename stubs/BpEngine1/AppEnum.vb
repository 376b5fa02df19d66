' Stand-in for the host program's engine library BpEngine1: the enums that DORVADEX names.
Public Module AppEnum

    Public Enum AppFormTypeEnum
        Unknown = 0
        cvFunc_MODIFICA_DATI = 1
        FormForSeasonResult = 2
        FromForSeasonMeeting = 3
    End Enum

    ''' <summary>How DbRead and AppInfoGet convert the value they read.</summary>
    Public Enum AppConvertAsEnum
        I = 1
        [Integer] = 1
        ToInteger = 1
        cvInteger = 1
        S = 2
        [String] = 2
        AsString = 2
        [ToString] = 2
        [Boolean] = 3
    End Enum

    ''' <summary>Settings read by AppInfoGet, each from the environment variable BPENGINE1_ and its name.</summary>
    Public Enum AppInfoEnum
        SystemDefaultLang
        PathServer
        AppInstanceName
        MediaStore
    End Enum

    ''' <summary>The host's databases; here they are one, named by the setting BPENGINE1_DBCONNECTION.</summary>
    Public Enum AppDatabaseEnum
        Main
        Bp
        cvMest
    End Enum

    ''' <summary>Edit types, as SystemEditTypes numbers them.</summary>
    Public Enum AppEditTypeEnum
        eTypeText = 1
        eTypeInteger = 2
        eTypeDecimal = 3
        eTypeBoolean = 4
        eTypeDate = 5
        eTypeOnlyTime = 6
        eTypeOnlyImage = 7
    End Enum

    Public Enum AppEditTypeIsEnum
        IsText
        IsNumeric
        IsBool
        IsDate
        IsImageBox
    End Enum

    ''' <summary>Items of an edit-parameter string "item0|item1|…".</summary>
    Public Enum AppEditParItemEnum
        igSpecial1 = 0
        igSpecial2 = 1
        igPictureBox = 0
    End Enum

    Public Enum AppMessageStyleEnum
        Ok
        YesNo
        btnYesNo = YesNo
    End Enum

    Public Enum AppFormReturnAsEnum
        ValueReturn
    End Enum

    Public Enum AppScriptCommandEventEnum
        EditScript
    End Enum

    Public Enum AppThumbnailsActionEnum
        None
        Show
        Hide
        FormResizedByThumbnails
        FormClosed
    End Enum

End Module

''' <summary>The host's constants; DORVADEX imports the module and uses none of them.</summary>
Public Module AppConst
End Module
