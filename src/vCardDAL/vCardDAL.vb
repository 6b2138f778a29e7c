#Region "Enums"
Namespace vCardDAL
    ''' <summary>
    ''' Type field of VCard
    ''' </summary>
    ''' <remarks>Field's type of vcard</remarks>
    Public Enum Types
        UNKNOW
        VERSION
        FN
        N
        LOGO
        PHOTO
        LABEL
        TITLE
        SOUND
        TEL
        EMAIL
        TZ
        GEO
        NOTE
        URL
        BDAY
        ROLE
        REV
        UID
        KEY
        MAILER
        X
        AGENT
        ''' <summary>
        ''' ADR is pinned to 29 and NICKNAME restarts at 23, so AGENT is 22, NICKNAME through CLASS
        ''' run from 23 to 28, and ANNIVERSARY through LANG run from 30 to 33. A member inserted
        ''' before ADR without a value would take 23 and share it with NICKNAME.
        ''' </summary>
        ADR = 29
        NICKNAME = 23
        ORG
        CATEGORIES
        PRODID
        SORT_STRING
        ''' <summary>
        ''' Brackets are needed because Class is a keyword.
        ''' </summary>
        [CLASS]
        ANNIVERSARY = 30
        GENDER
        KIND
        LANG
    End Enum

    Public Enum TypesVCard4
        HOME = 4
        WORK = 5
    End Enum
    ''' <summary>
    ''' Type of format
    ''' </summary>
    ''' <remarks>Format of value field in vcard</remarks>
    Public Enum Encoding
        ''' <summary>
        ''' Inside this namespace the name Encoding means this enum, so System.Text.Encoding needs
        ''' its full name here.
        ''' </summary>
        Normal
        QuotedPrintable
        Base64
        BIT8
    End Enum

    Public Enum ValueLocations
        InLine
        URL
        URI
    End Enum

    Public Enum CharSet
        Normal
        UTF8
        UTF7
        Windows1250
    End Enum

    ''' <summary>
    ''' Type Address of VCard
    ''' </summary>
    ''' <remarks>Address' property in vcard</remarks>
    Public Enum AdrTypes
        PREF
        DOM
        INTL
        POSTAL
        PARCEL
        HOME
        WORK
    End Enum

    ''' <summary>
    ''' Type of telephone
    ''' </summary>
    ''' <remarks>Telephone's type in vcard</remarks>
    Public Enum TelTypes
        PREF
        WORK
        HOME
        VOICE
        FAX
        MSG
        CELL
        PAGER
        BBS
        MODEM
        CAR
        ISDN
        VIDEO
    End Enum

    Public Enum TelTypesVCard4
        ''' <summary>
        ''' WORK through FAX, CELL, PAGER and VIDEO equal their TelTypes values, and TEXT equals MSG
        ''' (5). Any conversion between the two enums by integer value depends on this.
        ''' </summary>
        WORK = 1
        HOME = 2
        VOICE = 3
        FAX = 4
        TEXT = 5
        CELL = 6
        PAGER = 7
        VIDEO = 12  'Vcard4
        TEXTPHONE = 13
    End Enum

    ''' <summary>
    ''' Type of e-mail
    ''' </summary>
    ''' <remarks>E-mail's type in vcard</remarks>
    Public Enum EmailTypes
        PREF
        WORK
        HOME
    End Enum

    ''' <summary>
    ''' Sub-Types of e-mail
    ''' </summary>
    ''' <remarks>E-mail's sub-type in vcard</remarks>
    Public Enum EmailSubTypes
        AOL
        APPLELINK
        ATTMAIL
        CIS
        EWORD
        INTERNET
        IBMMAIL
        MCIMAIL
        POWERSHARE
        PRODIGY
        TLX
        X400
    End Enum

    ''' <summary>
    ''' Type of file's key
    ''' </summary>
    ''' <remarks>File'key's type in vcard</remarks>
    Public Enum KeyTypes
        X509
        PGP
    End Enum

    ''' <summary>
    ''' Type of photo
    ''' </summary>
    ''' <remarks>Photo's type in vcard</remarks>
    Public Enum PhotoTypes
        GIF
        CGM
        WMF
        BMP
        MET
        PMB
        DIB
        PICT
        TIFF
        PS
        PDF
        JPEG
        MPEG
        MPEG2
        AVI
        QTIME
    End Enum

    ''' <summary>
    ''' Type of sound
    ''' </summary>
    ''' <remarks>Sound's type in vcard</remarks>
    Public Enum SoundTypes
        WAVE
        PCM
        AIFF
        MP3
    End Enum

    ''' <summary>
    ''' Direction of vcard
    ''' </summary>
    ''' <remarks>Move vcard's elements</remarks>
    Public Enum MoveDirection
        up
        down
    End Enum

#Region "Enums"
#End Region
End Namespace
#End Region
