Namespace GBasic

    Public Class GDeclaration

        ''' <summary>0 is critical; the display shows any other level as a warning.</summary>
        Public Enum EErrorLevel
            ERROR_SEVERE = 0
            ELError = 1
            ELWarning = 2
        End Enum

        Public Enum EDriveType
            DTUNKNOWN = 0
            DTREMOVABLE = 2
            DTFIXED = 3
            DTREMOTE = 4
            DTCDROM = 5
        End Enum

        ''' <summary>Cash desk type codes that mean a user is working on the desk.</summary>
        Public Enum ETypeCode
            EUSER = 7
            EVIP = 8
        End Enum

        Public Enum EDBDriverType
            NONE = 0
            ACCESS = 1
            SQLSERVER = 2
        End Enum

        Public Enum EZipFactor
            EZipNoCompression = 0
            EZipFastCompression = 1
            EZipBestCompression = 9
        End Enum

        Public Enum EDatabaseDescriptor
            GDTA_DB = 1
            GSTOCK_DB = 2
            GGCLIENT_DB = 3
            GSALE_DB = 4
            GRENT_DB = 5
            GACCOUNT_DB = 6
            GINVOICING_DB = 7
        End Enum

        Public Enum EDBCreateMode
            DEMO_DB = 0
            DB_CREATION = 1
        End Enum

    End Class

End Namespace
