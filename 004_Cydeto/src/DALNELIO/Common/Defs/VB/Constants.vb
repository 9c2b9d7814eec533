' Holds the version numbers, build number and installer product codes for two product lines as
' compile-time constants, with no logic of its own.
Namespace DALNELIO.Common.Defs.VB
    Public Class Constants

	    'Welnemex Version numbers
	    Public Const K1000_PRODUCT_VERSION As String = "14.17"
	    ''' <summary>
	    ''' These repeat the two parts of the version string above (14.17 gives 14 and 17), so all
	    ''' three must be changed together.
	    ''' </summary>
	    Public Const K1000_MajorVersion As Integer = 14
	    Public Const K1000_MinorVersion As Integer = 17

	    'This constant is used for registration numbers which are limited to 12 characters (#.# format)
	    Public Const K1000_PRODUCT_VERSION_FOR_REGISTRATION As String = "14.1"

	    ''' <summary>
	    ''' Same split as above: 22.23 gives 22 and 23. The registration string below is set on its
	    ''' own and is not derived from these.
	    ''' </summary>
	    Public Const K3000_PRODUCT_VERSION As String = "22.23"
	    Public Const K3000_MajorVersion As Integer = 22
	    Public Const K3000_MinorVersion As Integer = 23

	    'This constant is used for registration numbers which are limited to 12 characters (#.# format)
	    Public Const K3000_PRODUCT_VERSION_FOR_REGISTRATION As String = "22.0"
	    Public Const K3000_VersionRegistryCode As String = "1400"

	    Public Const WELNEMEX_BUILD_NUMBER As String = "1487"

	    ''' <summary>
	    ''' Product codes are braced GUID strings, kept as literal text.
	    ''' </summary>
	    Public Const K3000_PELTEREL_ENGLISH_DEMO_INSTALL_PRODUCT_CODE As String = "{6654B578-EDB2-4494-95F7-9696AF450931}"
	    Public Const K3000_PELTEREL_SPANISH_DEMO_INSTALL_PRODUCT_CODE As String = "{915A7CCD-BEDC-45BF-B223-BE25C0D73868}"

	    ''' <summary>
	    ''' These three constants hold one identical value, so code that compares against them
	    ''' cannot tell the three languages apart.
	    ''' </summary>
	    Public Const K3000_BRIVODOR_DUTCH_DEMO_INSTALL_PRODUCT_CODE As String = "{CA045EA9-4089-415D-AF12-E2F732D4AC32}"
	    Public Const K3000_BRIVODOR_FRENCH_DEMO_INSTALL_PRODUCT_CODE As String = "{CA045EA9-4089-415D-AF12-E2F732D4AC32}"
	    Public Const K3000_BRIVODOR_GERMAN_DEMO_INSTALL_PRODUCT_CODE As String = "{CA045EA9-4089-415D-AF12-E2F732D4AC32}"

	    Public Const K1000_PELTEREL_ENGLISH_DEMO_INSTALL_PRODUCT_CODE As String = "{797FB785-D88C-40D9-83BD-CDD34DBB7EC6}"
	    Public Const K1000_BRIVODOR_FRENCH_DEMO_INSTALL_PRODUCT_CODE As String = "{EE1124A1-2C03-479E-9955-84C7353C865B}"
	    Public Const K1000_BRIVODOR_DUTCH_DEMO_INSTALL_PRODUCT_CODE As String = "{A70092B9-06B3-4E27-BC31-BD14EEB38D95}"


    End Class
End Namespace
