Option Explicit On

Imports System.IO

Imports System.Collections.Generic
Imports SldWorks

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private mbRefsReplaceable As Boolean = False

    ''' <summary>Color of text</summary>
    Private oColorWindowText As Color = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText)

    ''' <summary>Form location, size and state with ";" delimiter</summary>
    Private msWinLocSize As String = FormWindowState.Normal.ToString 'No screen resolation changes etc.
    Private mbStartWithLastDirs As Boolean = False 'Initial value is used if load value from registry is failed
    Private msLastDirL As String = "" 'Initial value is used if load value from registry is failed
    Private msLastDirR As String = "" 'Initial value is used if load value from registry is failed
    ''' <summary>
    ''' With no stored value, the active panel is the one whose name equals LV_L, so that control's
    ''' name must stay "lvL".
    ''' </summary>
    Private msLastActivePanelName As String = LV_L 'Initial value is used if load value from registry is failed
    Private mbStartInCenter As Boolean = True 'Initial value is used if load value from registry is failed
    Private mbRequestToWorkingMode As Boolean = True 'Initial value is used if load value from registry is failed
    Private mbAutoFind As Boolean = True 'Initial value is used if load value from registry is failed
    Private mbCheckBeforeReplace As Boolean = True 'Initial value is used if load value from registry is failed
    Private mbSplitFiftyFifty As Boolean = True 'Initial value is used if load value from registry is failed
    Private mbShowAllFilesL As Boolean = False 'Initial value is used if load value from registry is failed
    Private mbShowAllFilesR As Boolean = False 'Initial value is used if load value from registry is failed
    Private mbShowImage As Boolean = True 'Initial value is used if load value from registry is failed
    Private mbShowImageChecked As Boolean = False
    Private mbShowConsBySelFold As Boolean = False 'Initial value is used if load value from registry is failed
    Private mbShowRefsBySelFold As Boolean = False 'Initial value is used if load value from registry is failed
    Private mbShowDesi As Boolean = False 'Initial value is used if load value from registry is failed
    Private mbShowOnlySWFiles As Boolean = False 'Initial value is used if load value from registry is failed
    Private mbShowHiddenSWFiles As Boolean = False 'Initial value is used if load value from registry is failed
    Private mbGoToNewFold As Boolean = True 'Initial value is used if load value from registry is failed
    Private mbShowSearchReport As Boolean = True 'Initial value is used if load value from registry is failed

    ''' <summary>
    ''' VB array bounds are inclusive, so upper bound 7 gives eight slots, indices 0 to 7.
    ''' </summary>
    Private mColPanel(7) As String
    ''' <summary>
    ''' Upper bound 5 gives six slots, indices 0 to 5.
    ''' </summary>
    Private mColConsRefs(5) As String
    Private mbFindWasExec As Boolean = False
    Private mbNotComboChanged As Boolean = False 'Fix for combo box change in Panel after searching
    Private mbMoveRename As Boolean = False
    Private mbCopy As Boolean = False 'to recognize copy action during rename replace
    Private mbMakeDirectory As Boolean = False 'to recognize directory creating during rename replace
    Private mbPanelGotFocus As Boolean = False
    Private mbListViewItemSelect As Boolean = False
    Private mbReplaceCheck As Boolean = False 'to recognize checking of replacing
    Private mbReplaceCheckCancel As Boolean = False 'to recognize canceling of replacing
    Private mbReplacesReference As Boolean = False 'to recognize replacing procedure for references 
    Private mbSelectFiles As Boolean = False 'to recognize select files action
    Private msSelectedPath As String = ""
    Private mbGoToFold As Boolean = False 'to recognize go to folder
    Private mbGoToFile As Boolean = False 'to recognize go to file
    Private mbSelectProject As Boolean = False 'Project is selected from list
    Private mbLoad As Boolean = True

    Private mbPreviewInCornerChecked As Boolean = False 'to check Preview of image in corner

    ''' <summary>
    ''' Field initializers have already run here, so the defaults are set before the controls exist.
    ''' Code touching controls must come after InitializeComponent.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The debugger steps over this method.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only dispose the designer components when disposing is True. On the finalizer path other
        ' managed objects may already be finalized. components stays Nothing when the designer
        ' created no components, hence the check.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form is released after its components, so it must stay the last step.
        MyBase.Dispose(disposing)
    End Sub

End Class
