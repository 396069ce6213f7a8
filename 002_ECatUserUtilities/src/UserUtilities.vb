''' <summary>
''' Holds the active distributor's settings in Shared members. There is one copy per application
''' domain, so each lookup call replaces the values that every other caller in the process reads.
''' </summary>
Public Class UserUtilities
	''' <summary>
	''' An auto-implemented Shared property rather than a field. Every branch of both lookups
	''' assigns it, including Case Else, so after any lookup it holds only what that call set. The
	''' same is true of DistributorName and DistributorUsersFolder.
	''' </summary>
	Public Shared Property StartFolder As String = String.Empty
	''' <summary>
	''' The display name is not always derived from the catalogue key. "Lavelle E-Catalog" sets it
	''' to "Parksite - Fargo", and "Demo E-Catalog" sets it to "Millwork Distributor". Code that
	''' needs the key should read DistributorCatalogName instead.
	''' </summary>
	Public Shared DistributorName As String = String.Empty
	''' <summary>
	''' Holds only a folder name such as "Badger Users", not a full path. Nothing in this class
	''' joins it to StartFolder or to DriveLetter.
	''' </summary>
	Public Shared DistributorUsersFolder As String = String.Empty
	''' <summary>
	''' Both lookups reset this to False before their Select. It ends up True only when the matching
	''' case assigns True, so a distributor looked up earlier cannot leave it set.
	''' </summary>
	Public Shared IsAgilityOrWebOrderAccount As Boolean
	''' <summary>
	''' This field has no initializer, so it is Nothing, not an empty string, until the first lookup
	''' runs. After that, SetFolderAndDistributor leaves a suffix or an empty string, and
	''' GetFolderAndDistributor leaves exactly the string it was given.
	''' </summary>
	Public Shared DatabaseTableSuffix As String
	''' <summary>
	''' Reset to False on every lookup. The Demo/Millwork Distributor, Fargo Glass Paint and Mid-Am
	''' cases are the only ones, in either table, that set it True.
	''' </summary>
	Public Shared AgilityMultiBranch As Boolean
	Public Shared AgilityBranch As String = String.Empty '314 Sf or Ln, 01FARGO if user has a location listed to other code
	''' <summary>
	''' Only ever assigned True in this class, so it stays True for every distributor.
	''' </summary>
	Public Shared MultipleRetailerSupport As Boolean = True
	''' <summary>
	''' ResetDistributorFlags clears this on every lookup. Both tables set it True for the same six
	''' entries: Boise Atlanta, Boise Dallas, Boise Dallas-LA, Boise Memphis, BPI of South Dakota
	''' and BPI of Iowa.
	''' </summary>
	Public Shared WebURLSupport As Boolean = False 'Client is using the shared web URL
	''' <summary>
	''' Bayer Built, whether looked up by name or by "_bayer", is the only entry that sets this
	''' flag. It also sets RequireStrongPassword and CanRequirePasswordUpdate. Every other lookup
	''' leaves all three False.
	''' </summary>
	Public Shared UserManagementV2 As Boolean = False
	Public Shared CanRequirePasswordUpdate = False 'Can see & enable force change password box in user management
	''' <summary>
	''' Starts at the Integer default of 0. Both Case Else branches also set it to 0.
	''' </summary>
	Public Shared DistId As Integer
	''' <summary>
	''' ResetDistributorFlags copies this constant back into SupportPhoneNumber on each lookup, so a
	''' distributor-specific number never outlasts the next lookup.
	''' </summary>
	Private Const DefaultSupportPhoneNumber As String = "555-555-0100"
	''' <summary>
	''' Only the Bayer Built and Mid-Am entries replace the default, and they do so in both tables.
	''' </summary>
	Public Shared SupportPhoneNumber As String = DefaultSupportPhoneNumber
	Public Shared RequireStrongPassword As Boolean = False
	''' <summary>
	''' In SetFolderAndDistributor this holds the raw argument, even when no case matches, so "Demo
	''' E-Catalog" stays "Demo E-Catalog". In GetFolderAndDistributor it holds the name written in
	''' the matching case, or an empty string.
	''' </summary>
	Public Shared DistributorCatalogName As String = String.Empty
	''' <summary>
	''' Neither lookup assigns this field or EnableOnlineMigration. Both keep the value they have
	''' before the call.
	''' </summary>
	Public Shared DisableAutoQuoteVisibility As Boolean = False
	Public Shared EnableOnlineMigration As Boolean = False
	''' <summary>
	''' ResetDistributorFlags clears this, so it is True only when the matching case assigns it.
	''' </summary>
	Public Shared UseRetailerDealerCode As Boolean = False
	''' <summary>
	''' Only the Mid-Am entry, by name or by "_ma", sets this to True.
	''' </summary>
	Public Shared HasGuestAccount As Boolean = False
	''' <summary>
	''' Neither lookup changes this value. It includes the trailing backslash.
	''' </summary>
	Public Shared DriveLetter As String = "D:\"

	''' <summary>
	''' Fills the shared fields for a catalogue name. The name must match a case exactly; anything
	''' else, including an empty string, falls to Case Else.
	''' </summary>
	Public Shared Sub SetFolderAndDistributor(_distributorCatalogName As String)
		' Every flag that a case may set starts from its default, so switching from one
		' distributor to another carries no flags across.
		IsAgilityOrWebOrderAccount = False
		' Cleared here so that cases which assign no suffix end with an empty string rather than
		' the previous distributor's suffix. Lumbermen's IN, Shelter Products and Test Distributor
		' are such cases.
		DatabaseTableSuffix = String.Empty
		AgilityMultiBranch = False
		' Resets AgilityBranch, WebURLSupport, the support number, and the password and
		' dealer-code flags. It must run before the Select. If it ran after, it would wipe what
		' the matching case had just set; for example, Bayer's phone number would fall back to the
		' default.
		ResetDistributorFlags()


		' Stored as given, even when no case below matches.
		DistributorCatalogName = _distributorCatalogName
		Select Case _distributorCatalogName
			Case "Badger E-Catalog"
				' A worked round trip: this case leaves DatabaseTableSuffix as "_badger" and
				' DistId as 2. Passing "_badger" to GetFolderAndDistributor restores the same
				' folders, name, branch, DistId and dealer-code flag, and sets
				' DistributorCatalogName back to "Badger E-Catalog".
				StartFolder = "c:\mdApps\badger"
				DistributorName = "Badger"
				DistributorUsersFolder = "Badger Users"
				IsAgilityOrWebOrderAccount = True
				DatabaseTableSuffix = "_badger"
				AgilityBranch = "BADGER"
				DistId = 2
				UseRetailerDealerCode = True
			Case "Bayer Built E-Catalog"
				StartFolder = "c:\mdApps\bayer"
				DistributorName = "Bayer Built"
				DistributorUsersFolder = "Bayer Built Users"
				IsAgilityOrWebOrderAccount = True
				DistId = 26
				DatabaseTableSuffix = "_bayer"
				' Replaces the default number that ResetDistributorFlags just wrote. The next
				' lookup of any distributor that sets no number restores the default.
				SupportPhoneNumber = "800-555-0101"
				UserManagementV2 = True
				RequireStrongPassword = True
				CanRequirePasswordUpdate = True
			Case "Benbilt E-Catalog"
				StartFolder = "c:\mdApps\benbilt"
				DistributorName = "Benbilt"
				DistributorUsersFolder = "Benbilt Users"
				IsAgilityOrWebOrderAccount = True
				DatabaseTableSuffix = "_bb"
				AgilityBranch = "BENBILT"
				UseRetailerDealerCode = True
				DistId = 7
			Case "Benbilt Remodeler E-Catalog"
				StartFolder = "c:\mdApps\Benbilt - Remodeler"
				DistributorName = "Benbilt Remodeler"
				DistributorUsersFolder = "Benbilt Remodeler Users"
				IsAgilityOrWebOrderAccount = True
				DatabaseTableSuffix = "_brem"
				' Benbilt Remodeler uses the same AgilityBranch as Benbilt. It differs in its
				' folder, its suffix "_brem" and its DistId of 11, and it leaves
				' UseRetailerDealerCode False.
				AgilityBranch = "BENBILT"
				DistId = 11
			Case "Boise Atlanta E-Catalog"
				StartFolder = "c:\mdApps\bc_atl"
				DistributorName = "Boise Atlanta"
				DistributorUsersFolder = "Boise Atl Users"
				IsAgilityOrWebOrderAccount = True
				DatabaseTableSuffix = "_bc_atl"
				DistId = 19
				' This is one of the six entries that set WebURLSupport. The flag is cleared
				' before the Select, so switching to a distributor without it turns it off again.
				WebURLSupport = True
			Case "Boise Dallas E-Catalog"
				StartFolder = "c:\mdApps\bc_dallas"
				DistributorName = "Boise Dallas"
				DistributorUsersFolder = "Boise Dallas Users"
				IsAgilityOrWebOrderAccount = True
				DatabaseTableSuffix = "_bc_dallas"
				DistId = 65
				WebURLSupport = True
			Case "Boise Dallas-LA E-Catalog"
				StartFolder = "c:\mdApps\bc_dallasla"
				DistributorName = "Boise Dallas-LA"
				DistributorUsersFolder = "Boise Dallas-LA Users"
				IsAgilityOrWebOrderAccount = True
				DatabaseTableSuffix = "_bc_dallasla"
				AgilityBranch = "ATLANTA"
				DistId = 66
				WebURLSupport = True
			Case "Boise Memphis E-Catalog"
				StartFolder = "c:\mdApps\bc_memphis"
				DistributorName = "Boise Memphis"
				DistributorUsersFolder = "Boise Memphis Users"
				' The reset at the top has already made this False, so the assignment restates the
				' value and changes no state.
				IsAgilityOrWebOrderAccount = False
				DatabaseTableSuffix = "_bc_memphis"
				DistId = 60
				WebURLSupport = True
			Case "Boise Salt Lake E-Catalog"
				StartFolder = "c:\mdApps\bc_saltlake"
				DistributorName = "Boise Salt Lake"
				DistributorUsersFolder = "Boise Salt Lake Users"
				IsAgilityOrWebOrderAccount = False
				DatabaseTableSuffix = "_bc_saltlake"
				DistId = 61
				WebURLSupport = False
			Case "Boise Tulsa E-Catalog"
				StartFolder = "c:\mdApps\boise_tulsa"
				DistributorName = "Boise - Tulsa"
				DistributorUsersFolder = "Boise Tulsa Users"
				IsAgilityOrWebOrderAccount = True
				DatabaseTableSuffix = "_bc_tulsa"
				DistId = 48
			Case "Boise Texas E-Catalog"
				StartFolder = "c:\mdApps\boise_tx"
				DistributorName = "Boise - Texas"
				DistributorUsersFolder = "Boise Texas Users"
				DatabaseTableSuffix = "_bc_tx"
				IsAgilityOrWebOrderAccount = True
				DistId = 49
			Case "BPI of South Dakota E-Catalog"
				StartFolder = "c:\mdApps\bpi"
				DistributorName = "BPI of South Dakota"
				DistributorUsersFolder = "BPI Users"
				IsAgilityOrWebOrderAccount = True
				DatabaseTableSuffix = "_bpi"
				' Sets a branch code that is used as given. AgilityBranch was emptied by
				' ResetDistributorFlags, so distributors without a branch keep an empty string.
				AgilityBranch = "SF"
				DistId = 20
				UseRetailerDealerCode = True
				' AgilityMultiBranch is already False from the reset, and MultipleRetailerSupport
				' is already True. These two lines leave the state as it was.
				AgilityMultiBranch = False
				MultipleRetailerSupport = True
				WebURLSupport = True
			Case "BPI of Iowa E-Catalog"
				StartFolder = "c:\mdApps\bpii"
				DistributorName = "BPI of Iowa"
				DistributorUsersFolder = "BPI of IA"
				WebURLSupport = True
				DatabaseTableSuffix = "_bpii"
				AgilityBranch = "WL"
				UseRetailerDealerCode = True
				AgilityMultiBranch = False
				DistId = 21
				IsAgilityOrWebOrderAccount = True
				MultipleRetailerSupport = True
			Case "Broad Bldg Supply E-Catalog"
				StartFolder = "c:\mdApps\broad"
				DistributorName = "Broad Bldg Supply"
				DistributorUsersFolder = "BBS Users"
				WebURLSupport = False
				DatabaseTableSuffix = "_bbs"
				DistId = 35
			Case "Central Sales E-Catalog"
				StartFolder = "c:\mdApps\cls"
				DistributorName = "Central Sales"
				DistributorUsersFolder = "Central Sales Users"
				DatabaseTableSuffix = "_cls"
				DistId = 30
			Case "Codel E-Catalog"
				StartFolder = "c:\mdApps\codel"
				DistributorName = "Codel"
				DistributorUsersFolder = "Codel Users"
				IsAgilityOrWebOrderAccount = True
				DistId = 27
				DatabaseTableSuffix = "_codel"
				AgilityBranch = "CODEL"
			' Two catalogue names share one configuration. The reverse lookup of "_demo" returns
			' only "Millwork Distributor E-Catalog", so a user who came in as "Demo E-Catalog"
			' gets a different DistributorCatalogName after a round trip.
			Case "Demo E-Catalog", "Millwork Distributor E-Catalog"
				StartFolder = "c:\mdApps\demo"
				DistributorName = "Millwork Distributor"
				DistributorUsersFolder = "Demo Users"
				IsAgilityOrWebOrderAccount = True
				' Demo/Millwork Distributor is one of the three entries that set the multi-branch
				' flag. It also has the dealer-code flag, but no branch code, so AgilityBranch
				' stays empty.
				AgilityMultiBranch = True
				MultipleRetailerSupport = True
				DatabaseTableSuffix = "_demo"
				DistId = 4
				UseRetailerDealerCode = True
			Case "DMSI E-Catalog"
				StartFolder = "c:\mdApps\dmsi"
				DistributorName = "DMSI"
				DistributorUsersFolder = "DMSI Users"
				DatabaseTableSuffix = "_dmsi"
				DistId = 13
			Case "Doorsmith E-Catalog"
				StartFolder = "c:\mdApps\doorsmith"
				DistributorName = "Doorsmith"
				DistributorUsersFolder = "Doorsmith Users"
				DatabaseTableSuffix = "_ds"
				DistId = 17
			Case "Fargo Glass Paint E-Catalog"
				StartFolder = "c:\mdApps\fgp"
				DistributorName = "Fargo Glass Paint"
				DistributorUsersFolder = "Fargo Users"
				IsAgilityOrWebOrderAccount = True
				DatabaseTableSuffix = "_fgp"
				AgilityBranch = "01FARGO"
				DistId = 14
				AgilityMultiBranch = True
			Case "Francis-Schulze E-Catalog"
				StartFolder = "c:\mdApps\francis-schulze"
				DistributorName = "Francis-Schulze"
				DistributorUsersFolder = "Francis-Schulze Users"
				DatabaseTableSuffix = "_francis"
				DistId = 34
			Case "Guardian - Rock Island IL E-Catalog"
				StartFolder = "c:\mdApps\guardian_rockisland"
				DistributorName = "Guardian - Rock Island IL"
				DistributorUsersFolder = "Guardian - Rock Island IL Users"
				DatabaseTableSuffix = "_guardian_rockisland"
				DistId = 38
			Case "Guardian - TX E-Catalog"
				StartFolder = "c:\mdApps\guardian_tx"
				DistributorName = "Guardian - TX"
				DistributorUsersFolder = "Guardian - TX Users"
				DatabaseTableSuffix = "_guardian_tx"
				DistId = 46

			Case "Cameron Ashley - Rock Island IL E-Catalog"
				StartFolder = "c:\mdApps\camash_ri"
				DistributorName = "Cameron Ashley - Rock Island IL"
				DistributorUsersFolder = "Cameron Ashley - Rock Island IL Users"
				DatabaseTableSuffix = "_camash_rockisland"
				DistId = 64
			Case "Cameron Ashley - TX E-Catalog"
				StartFolder = "c:\mdApps\camash_tx"
				DistributorName = "Cameron Ashley - TX"
				DistributorUsersFolder = "Cameron Ashley - TX Users"
				DatabaseTableSuffix = "_camash_tx"
				DistId = 58
			Case "Heritage Millwork E-Catalog"
				StartFolder = "c:\mdApps\heritage"
				DistributorName = "Heritage Millwork"
				DistributorUsersFolder = "Heritage Millwork Users"
				DatabaseTableSuffix = "_heritage"
				DistId = 24
				UseRetailerDealerCode = True
			Case "Jenkins Millwork E-Catalog"
				StartFolder = "c:\mdApps\jenkins"
				DistributorName = "Jenkins Millwork"
				DistributorUsersFolder = "Jenkins Millwork Users"
				DatabaseTableSuffix = "_jenkins"
				DistId = 40
			' Lavelle and Parksite - Fargo share the folder, the users folder and the "_lavelle1"
			' suffix. Looking up "_lavelle1" always yields "Lavelle E-Catalog".
			Case "Lavelle E-Catalog"
				StartFolder = "c:\mdApps\parksite_fargo"
				DistributorName = "Parksite - Fargo"
				DistributorUsersFolder = "Parksite Users"
				DatabaseTableSuffix = "_lavelle1"
				' DistId 14 is also used by Fargo Glass Paint and Parksite - Fargo, and 24 by both
				' Heritage and Moehl, so DistId alone does not identify one distributor.
				DistId = 14
			Case "Lumbermen's MI E-Catalog"
				StartFolder = "c:\mdApps\Lumbermi"
				DistributorName = "lumbermi"
				DistributorUsersFolder = "Lumbermen's MI Users"
				DatabaseTableSuffix = "_lumber"
				DistId = 9
				IsAgilityOrWebOrderAccount = True

			Case "Lumbermen's IN E-Catalog"
				' Lumbermen's IN assigns no suffix, so DatabaseTableSuffix stays empty from the
				' reset. No case of GetFolderAndDistributor leads back to this entry.
				StartFolder = "c:\mdApps\lumberin"
				DistributorName = "Lumbermens IN"
				DistributorUsersFolder = "Lumbermen's IN Users"

			Case "Merrill Millwork E-Catalog"
				StartFolder = "c:\mdApps\merrill"
				DistributorName = "Merrill Millwork"
				DistributorUsersFolder = "Merrill Millwork Users"
				DatabaseTableSuffix = "_merrill"
				UseRetailerDealerCode = True
				IsAgilityOrWebOrderAccount = True
				DistId = 63

			Case "Mid-Am E-Catalog"
				StartFolder = "c:\mdApps\midam"
				DistributorName = "Mid-Am"
				DistributorUsersFolder = "Mid-Am Users"
				IsAgilityOrWebOrderAccount = True
				DatabaseTableSuffix = "_ma"
				AgilityBranch = "MOBERLY"
				' Mid-Am sets the most optional values of any entry: a branch, its own support
				' number, multi-branch, the dealer code and the guest account. The "_ma" case
				' repeats all of them.
				SupportPhoneNumber = "800-555-0102"
				DistId = 6
				UseRetailerDealerCode = True
				AgilityMultiBranch = True
				MultipleRetailerSupport = True
				HasGuestAccount = True

			Case "Millwork Products E-Catalog"
				StartFolder = "c:\mdApps\mwp"
				DistributorName = "Millwork Products"
				DistributorUsersFolder = "Millwork Products Users"
				DatabaseTableSuffix = "_mwp"
				DistId = 31
				UseRetailerDealerCode = True
			Case "Moehl Millwork E-Catalog"
				StartFolder = "c:\mdApps\moehl"
				DistributorName = "Moehl Millwork"
				DistributorUsersFolder = "Moehl Millwork Users"
				DatabaseTableSuffix = "_moehl"
				DistId = 24
				UseRetailerDealerCode = True
				IsAgilityOrWebOrderAccount = True
			Case "Palmer-Donavin E-Catalog"
				StartFolder = "c:\mdApps\palmer"
				DistributorName = "Palmer-Donavin"
				DistributorUsersFolder = "Palmer-Donavin Users"
				DatabaseTableSuffix = "_palmer"
				DistId = 62
				UseRetailerDealerCode = True
			Case "Parksite - Bolingbrook IL E-Catalog"
				StartFolder = "c:\mdApps\parksite_bolingbrook"
				DistributorName = "Parksite - Bolingbrook IL"
				DistributorUsersFolder = "Parksite - Bolingbrook IL Users"
				DatabaseTableSuffix = "_parksite_bolingbrook"
				DistId = 37
				UseRetailerDealerCode = True
			Case "Parksite - Fargo E-Catalog"
				StartFolder = "c:\mdApps\parksite_fargo"
				DistributorName = "Parksite - Fargo"
				DistributorUsersFolder = "Parksite Users"
				DatabaseTableSuffix = "_lavelle1"
				DistId = 14
				UseRetailerDealerCode = True
			Case "Parksite - Lakeland FL E-Catalog"
				StartFolder = "c:\mdApps\parksite_lakeland"
				DistributorName = "Parksite - Lakeland FL"
				DistributorUsersFolder = "Parksite - Lakeland FL Users"
				DatabaseTableSuffix = "_parksite_lakeland"
				DistId = 39
				UseRetailerDealerCode = True
			Case "River City E-Catalog"
				StartFolder = "c:\mdApps\rivercity"
				DistributorName = "River City"
				DistributorUsersFolder = "River City Users"
				DatabaseTableSuffix = "_rc"
				IsAgilityOrWebOrderAccount = True
				DistId = 1
			Case "Rocco E-Catalog"
				StartFolder = "c:\mdApps\rocco"
				DistributorName = "Rocco"
				DistributorUsersFolder = "Rocco Users"
				DatabaseTableSuffix = "_rocco"
				DistId = 32
			Case "Scherer Brothers E-Catalog"
				StartFolder = "c:\mdApps\scherer"
				DistributorName = "Scherer Brothers"
				DistributorUsersFolder = "Scherer Brothers Users"
				DatabaseTableSuffix = "_sb"
				DistId = 28
			Case "Seal-Rite E-Catalog"
				StartFolder = "c:\mdApps\seal-rite"
				DistributorName = "Seal-Rite"
				DistributorUsersFolder = "Seal-Rite Users"
				DatabaseTableSuffix = "_seal"
				DistId = 33
			Case "Seal-Rite MN E-Catalog"
				StartFolder = "c:\mdApps\seal-rite mn"
				DistributorName = "Seal-Rite MN"
				DistributorUsersFolder = "Seal-Rite MN Users"
				DatabaseTableSuffix = "_sealmn"
				DistId = 8
			Case "Shelter Products E-Catalog"
				' Shelter Products, like Test Distributor below, assigns no suffix. Both reach
				' GetFolderAndDistributor only as an empty suffix, which falls to Case Else there.
				StartFolder = "c:\mdApps\Shelter"
				DistributorName = "Shelter Products"
				DistributorUsersFolder = "Shelter Users"
			Case "Test Distributor E-Catalog"
				StartFolder = "c:\mdApps\test distributor"
				DistributorName = "test distributor"
				DistributorUsersFolder = "test distributor users"

			Case "T.M. Cobb E-Catalog"
				StartFolder = "c:\mdApps\cobb"
				DistributorName = "T.M. Cobb"
				DistributorUsersFolder = "T.M. Cobb Users"
				DistId = 15
				' Suffix, folder and display name are independent literals, and none is derived
				' from another. "_cobb1" must be spelled the same way in the matching case of
				' GetFolderAndDistributor, or the reverse lookup misses it.
				DatabaseTableSuffix = "_cobb1"
			Case "Western Building Products E-Catalog"
				StartFolder = "c:\mdApps\western"
				DistributorName = "Western Building Products"
				DistributorUsersFolder = "Western Building Products Users"
				DatabaseTableSuffix = "_wbp1"
				DistId = 5
			Case "Wholesale Bldg Materials E-Catalog"
				StartFolder = "c:\mdApps\wholesalebldg"
				DistributorName = "Wholesale Bldg Materials"
				DistributorUsersFolder = "Wholesale Bldg Materials Users"
				DistId = 36
				DatabaseTableSuffix = "_wholesalebldg"
			Case "Woolf E-Catalog"
				StartFolder = "c:\mdApps\woolf"
				DistributorName = "Woolf"
				DistributorUsersFolder = "Woolf Users"
				DistId = 18
				DatabaseTableSuffix = "_woolf1"
				IsAgilityOrWebOrderAccount = True
			' Unknown names clear the folders and name, leave DistId at 0, the suffix empty and
			' the flags at their defaults.
			Case Else
				StartFolder = String.Empty
				DistributorName = String.Empty
				DistributorUsersFolder = String.Empty
				DistId = 0
				DatabaseTableSuffix = String.Empty
		End Select
	End Sub

	''' <summary>
	''' Reverse lookup: fills the same shared fields from a database table suffix instead of a
	''' catalogue name, and returns nothing. Its cases are a separate table from
	''' SetFolderAndDistributor, so a distributor added to one is not found through the other.
	''' </summary>
	Public Shared Sub GetFolderAndDistributor(_DatabaseTableSuffix As String)
		' This is the same reset as in SetFolderAndDistributor: every flag starts from its default.
		IsAgilityOrWebOrderAccount = False
		' Cleared first. Every matching case then writes its own catalogue name, and Case Else
		' clears it again, so the previous distributor's name never survives this call.
		DistributorCatalogName = String.Empty
		' The input suffix is stored before matching, so it stays set even when no case matches.
		' Case Else clears the name fields and DistId but not this one.
		DatabaseTableSuffix = _DatabaseTableSuffix
		' Reset alongside IsAgilityOrWebOrderAccount. The "_demo", "_fgp" and "_ma" cases are the
		' only ones that set it True again.
		AgilityMultiBranch = False
		' Uses the same helper, in the same order, as SetFolderAndDistributor: reset first, then
		' let the matching case overwrite the values.
		ResetDistributorFlags()

		' The leading underscore is part of each suffix, so "badger" without it falls to Case
		' Else.
		Select Case _DatabaseTableSuffix
			' Each case repeats by hand the values from the matching name case in
			' SetFolderAndDistributor. Nothing shared keeps the two Select blocks in step, so
			' changing a distributor's settings means editing both.
			Case "_badger"
				StartFolder = "c:\mdApps\badger"
				DistributorName = "Badger"
				DistributorUsersFolder = "Badger Users"
				IsAgilityOrWebOrderAccount = True
				DistributorCatalogName = "Badger E-Catalog"
				AgilityBranch = "BADGER"
				DistId = 2
				UseRetailerDealerCode = True
			Case "_bayer"
				StartFolder = "c:\mdApps\bayer"
				DistributorName = "Bayer Built"
				DistributorUsersFolder = "Bayer Built Users"
				IsAgilityOrWebOrderAccount = True
				DistId = 26
				DistributorCatalogName = "Bayer Built E-Catalog"
				' Overrides the default phone number just as the name case does. Without this line
				' a lookup by "_bayer" would report the default number.
				SupportPhoneNumber = "800-555-0101"
				UserManagementV2 = True
				RequireStrongPassword = True
				CanRequirePasswordUpdate = True
			Case "_bb"
				StartFolder = "c:\mdApps\benbilt"
				DistributorName = "Benbilt"
				DistributorUsersFolder = "Benbilt Users"
				IsAgilityOrWebOrderAccount = True
				DistributorCatalogName = "Benbilt E-Catalog"
				AgilityBranch = "BENBILT"
				UseRetailerDealerCode = True
				DistId = 7
			Case "_brem"
				StartFolder = "c:\mdApps\Benbilt - Remodeler"
				DistributorName = "Benbilt Remodeler"
				DistributorUsersFolder = "Benbilt Remodeler Users"
				IsAgilityOrWebOrderAccount = True
				DistributorCatalogName = "Benbilt Remodeler E-Catalog"
				AgilityBranch = "BENBILT"
				DistId = 11
			Case "_bc_atl"
				StartFolder = "c:\mdApps\bc_atl"
				DistributorName = "Boise Atlanta"
				DistributorUsersFolder = "Boise Atl Users"
				IsAgilityOrWebOrderAccount = True
				DistributorCatalogName = "Boise Atlanta E-Catalog"
				AgilityBranch = "ATLANTA"
				DistId = 19
				WebURLSupport = True
			Case "_bc_dallas"
				StartFolder = "c:\mdApps\bc_dallas"
				DistributorName = "Boise Dallas"
				DistributorUsersFolder = "Boise Dallas Users"
				IsAgilityOrWebOrderAccount = True
				DistributorCatalogName = "Boise Dallas E-Catalog"
				DistId = 65
				WebURLSupport = True
			Case "_bc_dallasla"
				StartFolder = "c:\mdApps\bc_dallasla"
				DistributorName = "Boise Dallas-LA"
				DistributorUsersFolder = "Boise Dallas-LA Users"
				IsAgilityOrWebOrderAccount = True
				DistributorCatalogName = "Boise Dallas-LA E-Catalog"
				DistId = 66
				WebURLSupport = True
			Case "_bc_memphis"
				StartFolder = "c:\mdApps\bc_memphis"
				DistributorName = "Boise Memphis"
				DistributorUsersFolder = "Boise Memphis Users"
				' Already False from the reset at the top of this method, so this line changes no
				' state.
				IsAgilityOrWebOrderAccount = False
				DistributorCatalogName = "Boise Memphis E-Catalog"
				DistId = 60
				WebURLSupport = True
			Case "_bc_saltlake"
				StartFolder = "c:\mdApps\bc_saltlake"
				DistributorName = "Boise Salt Lake"
				DistributorUsersFolder = "Boise Salt Lake Users"
				IsAgilityOrWebOrderAccount = False
				DistributorCatalogName = "Boise Salt Lake E-Catalog"
				DistId = 61
				WebURLSupport = False
			Case "_bc_tulsa"
				StartFolder = "c:\mdApps\boise_tulsa"
				DistributorName = "Boise - Tulsa"
				DistributorUsersFolder = "Boise Tulsa Users"
				IsAgilityOrWebOrderAccount = True
				DistributorCatalogName = "Boise Tulsa E-Catalog"
				DistId = 48
			Case "_bc_tx"
				StartFolder = "c:\mdApps\boise_tx"
				DistributorName = "Boise - Texas"
				DistributorUsersFolder = "Boise Texas Users"
				DistributorCatalogName = "Boise Texas E-Catalog"
				DistId = 49
			Case "_bpi"
				StartFolder = "c:\mdApps\bpi"
				DistributorName = "BPI of South Dakota"
				DistributorUsersFolder = "BPI Users"
				IsAgilityOrWebOrderAccount = True
				DistributorCatalogName = "BPI of South Dakota E-Catalog"
				AgilityBranch = "SF"
				DistId = 20
				AgilityMultiBranch = False
				MultipleRetailerSupport = True
				WebURLSupport = True
			Case "_bpii"
				StartFolder = "c:\mdApps\bpii"
				DistributorName = "BPI of Iowa"
				DistributorUsersFolder = "BPI of IA"
				WebURLSupport = True
				DistributorCatalogName = "BPI of Iowa E-Catalog"
				AgilityBranch = "WL"
				UseRetailerDealerCode = True
				AgilityMultiBranch = False
				DistId = 21
				IsAgilityOrWebOrderAccount = True
				MultipleRetailerSupport = True
			Case "_bbs"
				StartFolder = "c:\mdApps\broad"
				DistributorName = "Broad Bldg Supply"
				DistributorUsersFolder = "BBS Users"
				WebURLSupport = False
				DistributorCatalogName = "Broad Bldg Supply E-Catalog"
				DistId = 35
			Case "_cls"
				StartFolder = "c:\mdApps\cls"
				DistributorName = "Central Sales"
				DistributorUsersFolder = "Central Sales Users"
				DistributorCatalogName = "Central Sales E-Catalog"
				DistId = 30
			Case "_codel"
				StartFolder = "c:\mdApps\codel"
				DistributorName = "Codel"
				DistributorUsersFolder = "Codel Users"
				IsAgilityOrWebOrderAccount = True
				DistId = 27
				DistributorCatalogName = "Codel E-Catalog"
				AgilityBranch = "CODEL"
			Case "_demo"
				StartFolder = "c:\mdApps\demo"
				DistributorName = "Millwork Distributor"
				DistributorUsersFolder = "Demo Users"
				IsAgilityOrWebOrderAccount = True
				AgilityMultiBranch = True
				MultipleRetailerSupport = True
				DistributorCatalogName = "Millwork Distributor E-Catalog"
				DistId = 4
				UseRetailerDealerCode = True
			Case "_dmsi"
				StartFolder = "c:\mdApps\dmsi"
				DistributorName = "DMSI"
				DistributorUsersFolder = "DMSI Users"
				DistributorCatalogName = "DMSI E-Catalog"
				DistId = 13
			Case "_ds"
				StartFolder = "c:\mdApps\doorsmith"
				DistributorName = "Doorsmith"
				DistributorUsersFolder = "Doorsmith Users"
				DistributorCatalogName = "Doorsmith E-Catalog"
				DistId = 17
			Case "_fgp"
				StartFolder = "c:\mdApps\fgp"
				DistributorName = "Fargo Glass Paint"
				DistributorUsersFolder = "Fargo Users"
				IsAgilityOrWebOrderAccount = True
				DistributorCatalogName = "Fargo Glass Paint E-Catalog"
				AgilityBranch = "01FARGO"
				DistId = 14
				AgilityMultiBranch = True
			Case "_francis"
				StartFolder = "c:\mdApps\francis-schulze"
				DistributorName = "Francis-Schulze"
				DistributorUsersFolder = "Francis-Schulze Users"
				DistributorCatalogName = "Francis-Schulze E-Catalog"
				DistId = 34
			Case "_guardian_rockisland"
				StartFolder = "c:\mdApps\guardian_rockisland"
				DistributorName = "Guardian - Rock Island IL"
				DistributorUsersFolder = "Guardian - Rock Island IL Users"
				DistributorCatalogName = "Guardian - Rock Island IL E-Catalog"
				DistId = 38
			Case "_guardian_tx"
				StartFolder = "c:\mdApps\guardian_tx"
				DistributorName = "Guardian - TX"
				DistributorUsersFolder = "Guardian - TX Users"
				DistributorCatalogName = "Guardian - TX E-Catalog"
				DistId = 46
			Case "_camash_rockisland"
				StartFolder = "c:\mdApps\camash_ri"
				DistributorName = "Cameron Ashley - Rock Island IL"
				DistributorUsersFolder = "Cameron Ashley - Rock Island IL Users"
				DistributorCatalogName = "Cameron Ashley - Rock Island IL E-Catalog"
				DistId = 64
			Case "_camash_tx"
				StartFolder = "c:\mdApps\camash_tx"
				DistributorName = "Cameron Ashley - TX"
				DistributorUsersFolder = "Cameron Ashley - TX Users"
				DistributorCatalogName = "Cameron Ashley - TX E-Catalog"
				DistId = 58
			Case "_heritage"
				StartFolder = "c:\mdApps\heritage"
				DistributorName = "Heritage Millwork"
				DistributorUsersFolder = "Heritage Millwork Users"
				DistributorCatalogName = "Heritage Millwork E-Catalog"
				' DatabaseTableSuffix already holds "_heritage" from the assignment before the
				' Select, so this line leaves it unchanged. The "_moehl" and "_palmer" cases do
				' the same with their own suffixes.
				DatabaseTableSuffix = "_heritage"
				DistId = 24
				UseRetailerDealerCode = True
			Case "_jenkins"
				StartFolder = "c:\mdApps\jenkins"
				DistributorName = "Jenkins Millwork"
				DistributorUsersFolder = "Jenkins Millwork Users"
				DistributorCatalogName = "Jenkins Millwork E-Catalog"
				DistId = 40
			Case "_lavelle1"
				StartFolder = "c:\mdApps\parksite_fargo"
				DistributorName = "Parksite - Fargo"
				DistributorUsersFolder = "Parksite Users"
				DistributorCatalogName = "Lavelle E-Catalog"
				DistId = 14
				UseRetailerDealerCode = True
			Case "_lumber"
				StartFolder = "c:\mdApps\Lumbermi"
				DistributorName = "lumbermi"
				DistributorUsersFolder = "Lumbermen's MI Users"
				DistributorCatalogName = "Lumbermen's MI E-Catalog"
				IsAgilityOrWebOrderAccount = True
				DistId = 9
			Case "_merrill"
				StartFolder = "c:\mdApps\merrill"
				DistributorName = "Merrill Millwork"
				DistributorUsersFolder = "Merrill Millwork Users"
				DistributorCatalogName = "Merrill Millwork E-Catalog"
				DistId = 63
				IsAgilityOrWebOrderAccount = True
			Case "_ma"
				StartFolder = "c:\mdApps\midam"
				DistributorName = "Mid-Am"
				DistributorUsersFolder = "Mid-Am Users"
				IsAgilityOrWebOrderAccount = True
				DistributorCatalogName = "Mid-Am E-Catalog"
				AgilityBranch = "MOBERLY"
				SupportPhoneNumber = "800-555-0102"
				' Mid-Am is DistId 6 in both tables, so either lookup leaves the same id.
				DistId = 6
				UseRetailerDealerCode = True
				AgilityMultiBranch = True
				MultipleRetailerSupport = True
				HasGuestAccount = True
			Case "_mwp"
				StartFolder = "c:\mdApps\mwp"
				DistributorName = "Millwork Products"
				DistributorUsersFolder = "Millwork Products Users"
				DistributorCatalogName = "Millwork Products E-Catalog"
				DistId = 31
				UseRetailerDealerCode = True
			Case "_moehl"
				StartFolder = "c:\mdApps\moehl"
				DistributorName = "Moehl Millwork"
				DistributorUsersFolder = "Moehl Millwork Users"
				DistributorCatalogName = "Moehl Millwork E-Catalog"
				DatabaseTableSuffix = "_moehl"
				DistId = 24
				UseRetailerDealerCode = True
				IsAgilityOrWebOrderAccount = True
			Case "_palmer"
				StartFolder = "c:\mdApps\palmer"
				DistributorName = "Palmer-Donavin"
				DistributorUsersFolder = "Palmer-Donavin Users"
				DistributorCatalogName = "Palmer-Donavin E-Catalog"
				DatabaseTableSuffix = "_palmer"
				DistId = 62
				UseRetailerDealerCode = True
			Case "_parksite_bolingbrook"
				StartFolder = "c:\mdApps\parksite_bolingbrook"
				DistributorName = "Parksite - Bolingbrook IL"
				DistributorUsersFolder = "Parksite - Bolingbrook IL Users"
				DistributorCatalogName = "Parksite - Bolingbrook IL E-Catalog"
				DistId = 37
				UseRetailerDealerCode = True
			Case "_parksite_lakeland"
				StartFolder = "c:\mdApps\parksite_lakeland"
				DistributorName = "Parksite - Lakeland FL"
				DistributorUsersFolder = "Parksite - Lakeland FL Users"
				DistributorCatalogName = "Parksite - Lakeland FL E-Catalog"
				DistId = 39
				UseRetailerDealerCode = True
			Case "_rc"
				StartFolder = "c:\mdApps\rivercity"
				DistributorName = "River City"
				DistributorUsersFolder = "River City Users"
				DistributorCatalogName = "River City E-Catalog"
				DistId = 1
			Case "_rocco"
				StartFolder = "c:\mdApps\rocco"
				DistributorName = "Rocco"
				DistributorUsersFolder = "Rocco Users"
				DistributorCatalogName = "Rocco E-Catalog"
				DistId = 32
			Case "_sb"
				StartFolder = "c:\mdApps\scherer"
				DistributorName = "Scherer Brothers"
				DistributorUsersFolder = "Scherer Brothers Users"
				DistributorCatalogName = "Scherer Brothers E-Catalog"
				DistId = 28
			Case "_seal"
				StartFolder = "c:\mdApps\seal-rite"
				DistributorName = "Seal-Rite"
				DistributorUsersFolder = "Seal-Rite Users"
				DistributorCatalogName = "Seal-Rite E-Catalog"
				DistId = 33
			Case "_sealmn"
				StartFolder = "c:\mdApps\seal-rite mn"
				DistributorName = "Seal-Rite MN"
				DistributorUsersFolder = "Seal-Rite MN Users"
				DistributorCatalogName = "Seal-Rite MN E-Catalog"
				DistId = 8
			Case "_cobb1"
				StartFolder = "c:\mdApps\cobb"
				DistributorName = "T.M. Cobb"
				DistributorUsersFolder = "T.M. Cobb Users"
				DistId = 15
				DistributorCatalogName = "T.M. Cobb E-Catalog"
			Case "_wbp1"
				StartFolder = "c:\mdApps\western"
				DistributorName = "Western Building Products"
				DistributorUsersFolder = "Western Building Products Users"
				DistributorCatalogName = "Western Building Products E-Catalog"
				DistId = 5
			Case "_wholesalebldg"
				StartFolder = "c:\mdApps\wholesalebldg"
				DistributorName = "Wholesale Bldg Materials"
				DistributorUsersFolder = "Wholesale Bldg Material Users"
				DistId = 36
				DistributorCatalogName = "Wholesale Bldg Material E-Catalog"
			Case "_woolf1"
				StartFolder = "c:\mdApps\woolf"
				DistributorName = "Woolf"
				DistributorUsersFolder = "Woolf Users"
				DistId = 18
				DistributorCatalogName = "Woolf E-Catalog"
				IsAgilityOrWebOrderAccount = True
			' Unknown suffixes clear the folders, the names and DistId to 0, but the stored suffix
			' keeps the input value.
			Case Else
				' Unlike the name table's Case Else, this branch does not clear
				' DatabaseTableSuffix. The unmatched input stays stored next to an empty name and
				' a DistId of 0.
				StartFolder = String.Empty
				DistributorName = String.Empty
				DistributorUsersFolder = String.Empty
				DistId = 0
				DistributorCatalogName = String.Empty
		End Select
	End Sub

	''' <summary>
	''' Puts the flags that only some distributors set back to their defaults before a lookup.
	''' </summary>
	Private Shared Sub ResetDistributorFlags()
		' Does not touch MultipleRetailerSupport, DistId, the folder and name fields, or
		' IsAgilityOrWebOrderAccount and AgilityMultiBranch. Each caller resets those two itself,
		' or its matching case overwrites them.
		AgilityBranch = String.Empty
		WebURLSupport = False
		' Restores the constant, so a number set for Bayer Built or Mid-Am lasts only until the
		' next lookup.
		SupportPhoneNumber = DefaultSupportPhoneNumber
		UserManagementV2 = False
		RequireStrongPassword = False
		CanRequirePasswordUpdate = False
		UseRetailerDealerCode = False
		HasGuestAccount = False
	End Sub

	''' <summary>
	''' OK has the value 0, the enum's default, so a PasswordRating variable that was never assigned
	''' reads as OK. RequiresCap is listed before RequiresNumber, but IsPasswordComplex checks for a
	''' digit first.
	''' </summary>
	Enum PasswordRating
		OK
		TooShort
		RequiresCap
		RequiresNumber
		RequiresSpecialCharacter
	End Enum

	''' <summary>
	''' Rules are checked in a fixed order and the first one that fails is returned, so the result
	''' names one missing requirement, not all of them. "abc" is TooShort even though it also lacks
	''' a digit, a capital and a symbol.
	''' </summary>
	Public Shared Function IsPasswordComplex(password As String) As PasswordRating
		'Check length
		If password.Length < 8 Then
			' Length counts UTF-16 characters, so "1234567" (seven characters) returns here. A
			' Nothing password throws a NullReferenceException on this check before any rule is
			' tested.
			Return PasswordRating.TooShort
		End If

		'Check "[0-9]+(\.[0-9][0-9]?)?" to check for a number
		If Not Text.RegularExpressions.Regex.IsMatch(password, "[0-9]+(\.[0-9][0-9]?)?") Then
			' Regex.IsMatch searches anywhere in the string, and the decimal group is optional, so
			' the pattern passes whenever the password contains any digit 0 to 9. "Abcdefgh!" has
			' none and returns RequiresNumber, even though it also has a capital and a symbol.
			Return PasswordRating.RequiresNumber
		End If

		'Check "^(?=.*[a-z])(?=.*[A-Z]).+$" to check for lower and upper case
		If Not Text.RegularExpressions.Regex.IsMatch(password, "^(?=.*[a-z])(?=.*[A-Z]).+$") Then
			' Each lookahead needs at least one ASCII letter of its case somewhere in the string.
			' "abcdefg1" returns RequiresCap, and so does "ABCDEFG1", because it has no lowercase
			' letter.
			Return PasswordRating.RequiresCap
		End If

		'Check for special character
		If Not Text.RegularExpressions.Regex.IsMatch(password, "[!,@,#,$,%,^,&,*,?,_,~,\-,£,(,)]") Then
			' The bracket expression is one character class. Any single listed symbol passes, and
			' a comma also counts because the commas sit inside the class. "Abcdefg1" returns
			' RequiresSpecialCharacter, while "Abcdefg1!" passes.
			Return PasswordRating.RequiresSpecialCharacter
		End If

		' Reached only when all four checks pass. For example, "Abcdefg1!" has nine characters, a
		' digit, both cases and a listed symbol.
		Return PasswordRating.OK

	End Function

	''' <summary>
	''' Returns a random password that IsPasswordComplex rates OK. Both arguments go straight to
	''' Membership.GeneratePassword, which throws ArgumentException when length is outside 1 to 128
	''' or when the second argument is negative or larger than length.
	''' </summary>
	Public Shared Function GetSecurePassword(length As Integer, numberOfNonAlphanumericCharacters As Integer)
		' The first attempt. Its symbols may fall outside the class tested by IsPasswordComplex,
		' or it may lack a digit or a letter case, so it is rated before it is returned.
		Dim result As String = Web.Security.Membership.GeneratePassword(length, numberOfNonAlphanumericCharacters)
		' Retries until every rule passes. Each attempt is a fresh random password and there is no
		' attempt limit. A length below 8 always rates TooShort, so the loop never ends; callers
		' must pass at least 8.
		While IsPasswordComplex(result) <> PasswordRating.OK
			' Regenerates with the same arguments. The rejected attempt is discarded, not changed.
			result = Web.Security.Membership.GeneratePassword(length, numberOfNonAlphanumericCharacters)
		End While
		' Returns the first attempt that rated OK. It has exactly length characters, as
		' Membership.GeneratePassword produced it.
		Return result
	End Function


End Class
