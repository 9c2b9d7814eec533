Namespace KWSClasses
    ''' <summary>How a user's library folder is named in the Universal Library listings.</summary>
    Public Enum KWSUserDirectoryFormat
        ''' <summary>"First Last (username)"</summary>
        FirstLastUsername
        ''' <summary>"username (First Last)"</summary>
        UsernameFirstLast
        ''' <summary>"username"</summary>
        Username
    End Enum
End Namespace
