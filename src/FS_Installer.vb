' Declares a Windows Forms window's controls, constants and per-form state, along with its
' construction and disposal. The constructor must run InitializeComponent before any control field
' is used, because each WithEvents field is Nothing until then. The state fields start as False,
' empty strings or Nothing, and every method of the partial class shares them, so these defaults
' are what other methods see before they assign anything. A few string fields are built from other
' fields when the form is constructed, so their values depend on declaration order.
Option Explicit On

Imports System.ComponentModel
Imports System.IO
Imports Microsoft.Win32
Imports System.IO.Compression
Imports System.Environment

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FS_Installer
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "Form Controls"

    ''' <summary>
    ''' Each control is declared WithEvents, so any handler with a Handles clause for it is attached
    ''' when InitializeComponent assigns the field. If the field is later reassigned, the handler
    ''' moves from the old control to the new one.
    ''' </summary>
    Friend WithEvents gbCompatibility As System.Windows.Forms.GroupBox
    Friend WithEvents rbCompatibility_Single As System.Windows.Forms.RadioButton
    Friend WithEvents rbCompatibility_Multiple As System.Windows.Forms.RadioButton
    Friend WithEvents gbCompatibility_Addons As System.Windows.Forms.GroupBox
    Friend WithEvents rbVanPlus As System.Windows.Forms.RadioButton
    Friend WithEvents rbDefault As System.Windows.Forms.RadioButton
    Friend WithEvents rbUT As System.Windows.Forms.RadioButton
    Friend WithEvents rbPNW As System.Windows.Forms.RadioButton
    Friend WithEvents chkSL_Backup As System.Windows.Forms.CheckBox
    Friend WithEvents lblSL_Name As System.Windows.Forms.Label
    Friend WithEvents tbSL_Name As System.Windows.Forms.TextBox
    Friend WithEvents chkSL_Update As System.Windows.Forms.CheckBox
    Friend WithEvents lblAirport As System.Windows.Forms.Label
    Friend WithEvents chkDelTemp As System.Windows.Forms.CheckBox
    Friend WithEvents gbMode As System.Windows.Forms.GroupBox
    Friend WithEvents rbUpdate As System.Windows.Forms.RadioButton
    Friend WithEvents rbNew As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents gbFS_Version As System.Windows.Forms.GroupBox
    Friend WithEvents rbFSX As System.Windows.Forms.RadioButton
    Friend WithEvents rbFS9 As System.Windows.Forms.RadioButton
    Friend WithEvents lblFS_Version As System.Windows.Forms.Label
    Friend WithEvents lblCompatibility As System.Windows.Forms.Label
    Friend WithEvents btnPath_Install As System.Windows.Forms.Button
    Friend WithEvents btnPath_FS As System.Windows.Forms.Button
    Friend WithEvents tbPath_Install As System.Windows.Forms.TextBox
    Friend WithEvents tbPath_FS As System.Windows.Forms.TextBox
    Friend WithEvents btnInstall As System.Windows.Forms.Button
    Friend WithEvents lblPath_Install As System.Windows.Forms.Label
    Friend WithEvents lblPath_FS As System.Windows.Forms.Label
    Friend WithEvents chkPNW As System.Windows.Forms.CheckBox
    Friend WithEvents chkVanPlus As System.Windows.Forms.CheckBox
    Friend WithEvents chkUT As System.Windows.Forms.CheckBox
    Friend WithEvents lblOptionalScenery As System.Windows.Forms.Label
    Friend WithEvents rbEVI As System.Windows.Forms.RadioButton
    Friend WithEvents rbBCRoads As System.Windows.Forms.RadioButton
    Friend WithEvents rbBCRoads_and_EVI As System.Windows.Forms.RadioButton
    Friend WithEvents rbVicPlus As System.Windows.Forms.RadioButton
    Friend WithEvents chkVicPlus As System.Windows.Forms.CheckBox
    Friend WithEvents chkEVI As System.Windows.Forms.CheckBox
    Friend WithEvents chkBCRoads As System.Windows.Forms.CheckBox
    Friend WithEvents chkInstallACs As System.Windows.Forms.CheckBox
    Friend WithEvents lblAI_VFC_Models As System.Windows.Forms.Label
    Friend WithEvents chkVIVA As System.Windows.Forms.CheckBox
    Friend WithEvents lblVIVA_Version As System.Windows.Forms.Label
    Friend WithEvents lblVIVA As System.Windows.Forms.Label
    Friend WithEvents lblAI_VFC_TNG As System.Windows.Forms.Label
    Friend WithEvents chkAI_VFC_TNG_152 As System.Windows.Forms.CheckBox
    Friend WithEvents chkCustomAI_3 As System.Windows.Forms.CheckBox
    Friend WithEvents gbAI_VFC_Models As System.Windows.Forms.GroupBox
    Friend WithEvents rbAI_VFC_HTAI As System.Windows.Forms.RadioButton
    Friend WithEvents rbAI_VFC_Stock As System.Windows.Forms.RadioButton
    Friend WithEvents chkCustomAI_2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkAI_VFC_TNG_172 As System.Windows.Forms.CheckBox
    Friend WithEvents chkAI_VFC As System.Windows.Forms.CheckBox
    Friend WithEvents chkCustomAI_1 As System.Windows.Forms.CheckBox
    Friend WithEvents lblAI As System.Windows.Forms.Label
    Friend WithEvents btnPath_VIVA As System.Windows.Forms.Button
    Friend WithEvents tbPath_VIVA As System.Windows.Forms.TextBox
    Friend WithEvents btnPath_AC As System.Windows.Forms.Button
    Friend WithEvents tbPath_AC As System.Windows.Forms.TextBox
    Friend WithEvents gbVIVA_Version As System.Windows.Forms.GroupBox
    Friend WithEvents rbViva_Org As System.Windows.Forms.RadioButton
    Friend WithEvents rbViva_PS As System.Windows.Forms.RadioButton
    Friend WithEvents rbUpdate_VicPlus As System.Windows.Forms.RadioButton
    Friend WithEvents chkAutoJetways As System.Windows.Forms.CheckBox
    Friend WithEvents lblLights As System.Windows.Forms.Label
    Friend WithEvents chkStaticAC_3 As System.Windows.Forms.CheckBox
    Friend WithEvents gbLights As System.Windows.Forms.GroupBox
    Friend WithEvents rbLights_Custom As System.Windows.Forms.RadioButton
    Friend WithEvents rbLights_Stock As System.Windows.Forms.RadioButton
    Friend WithEvents chkAutoGates As System.Windows.Forms.CheckBox
    Friend WithEvents chkOptionalScenery_4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkStaticAC_4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkOptionalScenery_2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkOptionalScenery_3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkStaticAC_2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkOptionalScenery_1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkStaticAC_1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkOptionalScenery_6 As System.Windows.Forms.CheckBox
    Friend WithEvents chkOptionalScenery_5 As System.Windows.Forms.CheckBox

#End Region

#Region " Constants & Classes "

    Private Const INSTALLER_VERSION As String = "1.00"

    Private Const SPACING_RB As Integer = 25
    Private Const SPACING_CHK As Integer = 30

    Private Const TOPFOLDER_VICPLUS As String = "VicPlus Higher Priority"
    Private Const SUBPATH_VICPLUS As String = "FSAddon\VictoriaPlus"

    ''' <summary>
    ''' These fields have upper-case names but are ordinary instance fields, not constants. Unlike
    ''' INSTALLER_VERSION and the other Const values above, they can be changed at run time.
    ''' </summary>
    Private AIRPORT As String = ""
    Private VERSION As String = ""
    Private AIRCRAFT As Boolean = False

    ''' <summary>
    ''' There are four static-aircraft slots, six scenery slots and three custom-AI slots. These
    ''' counts match the numbered chkStaticAC_, chkOptionalScenery_ and chkCustomAI_ check boxes
    ''' declared above.
    ''' </summary>
    Private STATIC_AC_1 As String = ""
    Private STATIC_AC_2 As String = ""
    Private STATIC_AC_3 As String = ""
    Private STATIC_AC_4 As String = ""

    Private SCENERY_1 As String = ""
    Private SCENERY_2 As String = ""
    Private SCENERY_3 As String = ""
    Private SCENERY_4 As String = ""
    Private SCENERY_5 As String = ""
    Private SCENERY_6 As String = ""

    Private CUSTOM_AI_1 As String = ""
    Private CUSTOM_AI_2 As String = ""
    Private CUSTOM_AI_3 As String = ""

    ''' <summary>
    ''' Field initializers run once, in declaration order, when the form is constructed. These
    ''' strings therefore take whatever AIRPORT holds at that moment. Assigning AIRPORT later does
    ''' not rebuild them, and moving these lines above AIRPORT's declaration would change their
    ''' result.
    ''' </summary>
    Private KEYFILE_FS9 As String = AIRPORT & "_Flatten_LWM3"
    Private KEYFILE_FSX As String = "CVX_" & AIRPORT & "_Flatten"
    Private TOPFOLDER As String = AIRPORT
    ''' <summary>
    ''' ADDON_NAME is frozen at construction in the same way, from both AIRPORT and VERSION. A later
    ''' change to either field leaves it as it was first built.
    ''' </summary>
    Private ADDON_NAME As String = AIRPORT & " (" & VERSION & ")"

    ''' <summary>
    ''' PB_COUNT_BASE starts at 4. Like the upper-case fields above, it is a variable rather than a
    ''' Const, so other code in the class can change it.
    ''' </summary>
    Private PB_COUNT_BASE As Integer = 4

#End Region

#Region " Vars "

    ''' <summary>
    ''' All of the selection and detection flags in this region start False. No option counts as
    ''' chosen or found until other code sets a flag.
    ''' </summary>
    Private bCYYJ As Boolean = False
    Private bVanPlus As Boolean = False
    Private bVicPlus As Boolean = False
    Private bBCRoads As Boolean = False
    Private bEVI As Boolean = False

    Private bInstalled_UT_FS9 As Boolean = False
    Private bInstalled_UT_FSX As Boolean = False
    Private bInstalled_ORBX_PNW As Boolean = False
    Private bInstalled_VanPlus As Boolean = False
    Private bInstalled_VicPlus_FS9 As Boolean = False
    ''' <summary>
    ''' VicPlus has three separate detection flags: one for FS9 and two for FSX variants. Code that
    ''' checks for any installed VicPlus must test each flag on its own.
    ''' </summary>
    Private bInstalled_VicPlus_FSX_V7 As Boolean = False
    Private bInstalled_VicPlus_FSX_V8 As Boolean = False
    Private bInstalled_EVI As Boolean = False
    Private bInstalled_BCRoads As Boolean = False

    Private bVicPlus_Warning_Issued As Boolean = False

    ' Version for custom installers
    Private sVer As String = ""

    ' Path vars
    Private bNew_FS9 As Boolean = False
    ''' <summary>
    ''' New-install and update flags are kept separately for each simulator, plus a separate update
    ''' flag for VicPlus. More than one of them could be True at the same time, because nothing here
    ''' links them.
    ''' </summary>
    Private bNew_FSX As Boolean = False
    Private bUpdate_FS9 As Boolean = False
    Private bUpdate_FSX As Boolean = False
    Private bUpdate_VicPlus As Boolean = False

    ''' <summary>
    ''' These path fields are set to empty strings, unlike the sFolder_ fields below, which have no
    ''' initializer.
    ''' </summary>
    Private sPath_FS9 As String = ""
    Private sPath_FSX As String = ""
    Private sPath_VicPlus As String = ""
    Private sPath_AC_FS9 As String = ""
    Private sPath_AC_FSX As String = ""
    Private sPath_VIVA_FS9 As String = ""
    Private sPath_VIVA_FSX As String = ""

    Private sPath_Install_FS9 As String = ""
    Private sPath_Install_FSX As String = ""

    Private sPath_Installed_VicPlus_V7 As String = ""

    ''' <summary>
    ''' bStartup and bFirst are the only flags in this class that start True. Every other Boolean
    ''' field starts False.
    ''' </summary>
    Private bStartup As Boolean = True
    Private bACFolderMsgIssued As Boolean = False
    Private bOKToOverwriteAC As Boolean = False

    ' Paths that apply to the sim being installed
    Private sPath_FS As String

    ' paths criticl to the instll of the scenery pack
    Private sFolder_Unique As String
    ''' <summary>
    ''' These fields have no initializer, so they are Nothing until assigned. In VB, = and &lt;&gt;
    ''' treat Nothing as equal to an empty string. Calling a String member such as Length or Trim on
    ''' one of them throws NullReferenceException.
    ''' </summary>
    Private sFolder_Install As String
    Private sFolder_Main As String
    Private sFolder_bak As String
    Private sTopFolder As String
    Private sFolder_Main_Scenery As String
    Private sFolder_Main_Texture As String
    Private sFolder_Landclass As String
    Private sFolder_CompatibilityFiles As String
    Private sFolder_OptionalScenery As String

    ' aircraft folder
    Private sFolder_AC As String

    ' progress bar
    Private pbMax As Integer

    ''' <summary>
    ''' Like bStartup, bFirst starts True. Because it is a form-level field, it keeps its value
    ''' across events for the life of the window.
    ''' </summary>
    Private bFirst As Boolean = True

#End Region

    ''' <summary>
    ''' InitializeComponent creates the controls and wires them to their WithEvents fields. Any code
    ''' placed before this call would find every control field still Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only when disposing is True, which means Dispose was called
        ' explicitly rather than during finalization. They are also released only if the designer
        ' created the container.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Running the base Dispose in Finally means the form's own resources are still
            ' released even if disposing the components container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
