' Declares Windows token information class values and a few small shared structures, and moves and
' resizes a form and its nested controls from an XML layout document. LoadXML must run first: it
' stores the path, parses the document and sets the loaded flag that RepositionControls checks
' before doing anything. RepositionControls applies the FORM element whose Name matches the form's
' Name, then passes the form to HandleControls, which walks every child control recursively and
' applies the matching CONTROL element under that FORM. The form name stored by RepositionControls
' is the state that ties those recursive lookups to the current form. With the generate flag set,
' missing elements are created from the current layout and the document is saved back to the
' loaded path.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Xml
Imports System.Drawing.Text

Partial Module varModule

	''' <summary>
	''' Members after TokenUser count up from 1, so TokenGroups is 2, TokenIsRestricted is 40 and
	''' MaxTokenInfoClass is 41; inserting or reordering a member shifts every later value.
	''' </summary>
	Public Enum TOKEN_INFORMATION_CLASS
		TokenUser = 1
		TokenGroups
		TokenPrivileges
		TokenOwner
		TokenPrimaryGroup
		TokenDefaultDacl
		TokenSource
		TokenType
		TokenImpersonationLevel
		TokenStatistics
		TokenRestrictedSids
		TokenSessionId
		TokenGroupsAndPrivileges
		TokenSessionReference
		TokenSandBoxInert
		TokenAuditPolicy
		TokenOrigin
		TokenElevationType
		TokenLinkedToken
		TokenElevation
		TokenHasRestrictions
		TokenAccessInformation
		TokenVirtualizationAllowed
		TokenVirtualizationEnabled
		TokenIntegrityLevel
		TokenUIAccess
		TokenMandatoryPolicy
		TokenLogonSid
		TokenIsAppContainer
		TokenCapabilities
		TokenAppContainerSid
		TokenAppContainerNumber
		TokenUserClaimAttributes
		TokenDeviceClaimAttributes
		TokenRestrictedUserClaimAttributes
		TokenRestrictedDeviceClaimAttributes
		TokenDeviceGroups
		TokenRestrictedDeviceGroups
		TokenSecurityAttributes
		TokenIsRestricted
		MaxTokenInfoClass
	End Enum

	' Begin WordsToolBox varibales and constants
    Public Structure WTInputList
        Dim wlPath As String
        Dim wlOptional As Boolean
    End Structure


	Public Structure reviewItem
		Dim chkItem As String
		Dim Description As String
		Dim chk As Boolean
	End Structure
	' End WordsToolBox varibales and constants
End Module


Class MyAppGlobals
	''' <summary>
	''' Shared, so one value is seen across the application; it starts as an empty string rather
	''' than Nothing.
	''' </summary>
	Public Shared AppActiveForm As String = ""
End Class


'
' VBLMPosition - Welnemex Interface Element Positions (screen positions)
'
Module VBLMPosition

	''' <summary>
	''' The parsed layout is held in memory and shared by all three methods; edits reach disk only
	''' through the save in HandleControls.
	''' </summary>
	Private xmlUIDoc As XmlDocument
	''' <summary>
	''' Set on each RepositionControls call and read by every recursive HandleControls call to scope
	''' its queries.
	''' </summary>
	Private sFormName As String
	Private sPath As String
	Private blGenerate As Boolean
	Private blLoaded As Boolean

	' loads the xml document 
	Public Sub LoadXML(ByVal sXMLPath As String)
		' Any failure, such as a missing file or malformed XML, leaves blLoaded False so
		' RepositionControls returns without changing anything.
		Try
			sPath = sXMLPath
			xmlUIDoc = New XmlDocument
			xmlUIDoc.Load(sPath)
			blLoaded = True
		Catch ex As Exception
			blLoaded = False
		End Try
		' Generation is turned off on every load, whether or not the load succeeded.
		blGenerate = False
	End Sub

	Public Sub RepositionControls(ByRef frm As Form)

		If blLoaded = False Then
			Exit Sub
		End If
		'******************************************************************************
		'* Form reposition based on XML inofrmation
		'*****************************************************************************

		sFormName = frm.Name

		' The // axis finds a FORM element at any depth; SelectSingleNode returns the first match,
		' or Nothing when there is none.
		Dim frmNode As XmlNode = xmlUIDoc.SelectSingleNode("//FORM[@Name='" & sFormName & "']")

		If Not IsNothing(frmNode) Then

			Try
				' A missing Checked, X or Y attribute makes Value throw on Nothing, and a
				' non-numeric value makes Parse throw; the catch below then leaves the form as it
				' was. Example: Checked="1" X="10" Y="20" with no Width moves the form to (10,20)
				' and keeps its size.
				If frmNode.Attributes.GetNamedItem("Checked").Value = "1" Then
					Dim iX As Integer = Integer.Parse(frmNode.Attributes.GetNamedItem("X").Value)
					Dim iY As Integer = Integer.Parse(frmNode.Attributes.GetNamedItem("Y").Value)

					' make sure we have both width and height
					If Not IsNothing(frmNode.Attributes.GetNamedItem("Width")) And _
							Not IsNothing(frmNode.Attributes.GetNamedItem("Height")) Then
						Dim iW As Integer = Integer.Parse(frmNode.Attributes.GetNamedItem("Width").Value)
						Dim iH As Integer = Integer.Parse(frmNode.Attributes.GetNamedItem("Height").Value)

						' AutoSize is switched off first so the explicit Size is not overridden by
						' automatic sizing.
						frm.AutoSize = False
						frm.Size = New Size(iW, iH)
					End If

					' this needs to be inside in case the attributes were not there and node was created
					frm.Location = New Point(iX, iY)
				End If

			Catch ex As Exception
				' do nothing
			End Try

		Else ' node was not there create it and save it 
			If blGenerate Then
				frmNode = xmlUIDoc.SelectSingleNode("//FORM[@Name='" & sFormName & "']")
				If IsNothing(frmNode) Then
					' New entries record the current layout with Checked "0", so they are stored
					' but not applied until edited to "1"; Option Strict Off allows the
					' integer-to-string assignments below.
					frmNode = xmlUIDoc.CreateNode(XmlNodeType.Element, "FORM", Nothing)
					Dim xAttrName As XmlAttribute = xmlUIDoc.CreateAttribute("Name")
					xAttrName.Value = frm.Name
					Dim xAttrX As XmlAttribute = xmlUIDoc.CreateAttribute("X")
					xAttrX.Value = frm.Location.X
					Dim xAttrY As XmlAttribute = xmlUIDoc.CreateAttribute("Y")
					xAttrY.Value = frm.Location.Y
					Dim xAttrW As XmlAttribute = xmlUIDoc.CreateAttribute("Width")
					xAttrW.Value = frm.Width
					Dim xAttrH As XmlAttribute = xmlUIDoc.CreateAttribute("Height")
					xAttrH.Value = frm.Height
					Dim xAttrCheck As XmlAttribute = xmlUIDoc.CreateAttribute("Checked")
					xAttrCheck.Value = "0"

					frmNode.Attributes.Append(xAttrName)
					frmNode.Attributes.Append(xAttrX)
					frmNode.Attributes.Append(xAttrX)
					frmNode.Attributes.Append(xAttrY)
					frmNode.Attributes.Append(xAttrW)
					frmNode.Attributes.Append(xAttrH)
					frmNode.Attributes.Append(xAttrCheck)
					xmlUIDoc.DocumentElement.AppendChild(frmNode)
				End If

			End If
		End If

		' Runs even when the form entry is missing or unchecked, so controls can still be placed.
		HandleControls(frm)

	End Sub

	'**********************************************************************************************
	' HandleControls(ByVal ctrlParent As Control)
	'**********************************************************************************************
	' Gets all the controls contained within the form and adjusts to position in the XML doc
	'**********************************************************************************************
	Private Sub HandleControls(ByVal ctrlParent As Control)
		Dim ctrlNode As XmlNode

		'******************************************************************************
		'* reposition controls on the form based on XML document
		'*****************************************************************************
		For Each ctrl As Control In ctrlParent.Controls

			' Controls at any nesting depth are looked up as direct CONTROL children of the FORM,
			' not of their parent control, so names must differ across the whole control tree to
			' get separate entries.
			ctrlNode = xmlUIDoc.SelectSingleNode("//FORM[@Name='" & sFormName & "']/CONTROL[@Name='" & ctrl.Name & "']")

			If Not IsNothing(ctrlNode) Then
				Try
					' The same rules as for the form apply: Checked must be "1", size needs both
					' Width and Height, and any exception skips this control only.
					If ctrlNode.Attributes.GetNamedItem("Checked").Value = "1" Then
						Dim iX As Integer = Integer.Parse(ctrlNode.Attributes.GetNamedItem("X").Value)
						Dim iY As Integer = Integer.Parse(ctrlNode.Attributes.GetNamedItem("Y").Value)
                        ' make sure we have both width and height
                        If Not IsNothing(ctrlNode.Attributes.GetNamedItem("Width")) And _
                                Not IsNothing(ctrlNode.Attributes.GetNamedItem("Height")) Then
                            Dim iW As Integer = Integer.Parse(ctrlNode.Attributes.GetNamedItem("Width").Value)
                            Dim iH As Integer = Integer.Parse(ctrlNode.Attributes.GetNamedItem("Height").Value)
							ctrl.AutoSize = False
							ctrl.Size = New Size(iW, iH)
						End If

						ctrl.Location = New Point(iX, iY)
					End If
				Catch

				End Try

			Else ' node was not there create it and save it 
				If blGenerate Then
					' In generate mode RepositionControls has already added this FORM element, so
					' the query finds it.
					Dim frmNode As XmlNode = xmlUIDoc.SelectSingleNode("//FORM[@Name='" & sFormName & "']")
					ctrlNode = xmlUIDoc.CreateNode(XmlNodeType.Element, "CONTROL", Nothing)
					Dim xAttrName As XmlAttribute = xmlUIDoc.CreateAttribute("Name")
					xAttrName.Value = ctrl.Name
					Dim xAttrX As XmlAttribute = xmlUIDoc.CreateAttribute("X")
					xAttrX.Value = ctrl.Location.X
					Dim xAttrY As XmlAttribute = xmlUIDoc.CreateAttribute("Y")
					xAttrY.Value = ctrl.Location.Y
					Dim xAttrW As XmlAttribute = xmlUIDoc.CreateAttribute("Width")
					xAttrW.Value = ctrl.Width
					Dim xAttrH As XmlAttribute = xmlUIDoc.CreateAttribute("Height")
					xAttrH.Value = ctrl.Height
					Dim xAttrCheck As XmlAttribute = xmlUIDoc.CreateAttribute("Checked")
					xAttrCheck.Value = "0"

					ctrlNode.Attributes.Append(xAttrName)
					ctrlNode.Attributes.Append(xAttrX)
					ctrlNode.Attributes.Append(xAttrX)
					ctrlNode.Attributes.Append(xAttrY)
					ctrlNode.Attributes.Append(xAttrW)
					ctrlNode.Attributes.Append(xAttrH)
					ctrlNode.Attributes.Append(xAttrCheck)
					frmNode.AppendChild(ctrlNode)
				End If
			End If

			' handle the children of controls
			'********************************************************
			' this is a recursive call
			'********************************************************
			HandleControls(ctrl)

		Next ctrl

		' save the file
		If blGenerate Then
			' Runs inside every recursive call, so in generate mode the file is written once per
			' container visited; the outermost call writes last, with all new entries.
			xmlUIDoc.Save(sPath)
		End If

	End Sub	'	Private Sub HandleControls(ByVal ctrlParent As Control)

End Module
