' Partial class holding the declarations for a Windows Forms settings form and its disposal.
' Dispose releases the designer's component container before the base form cleans up. The
' WithEvents controls can be bound to handlers through Handles clauses. The plain Private
' controls, the Point field and the timer can only be hooked up with AddHandler from code in this
' class.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base cleanup run even if disposing the component container throws.
        Try
            ' A false disposing flag means the call came from the finalizer, where managed
            ' components must not be touched; components stays Nothing when the form owns no
            ' components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Form disposal runs last, after the components it owns are gone.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend lets other code in the same assembly reach these controls.
    ''' </summary>
    Friend WithEvents txtApiTimeout As TextBox
    Friend WithEvents lblSeconds As Label
    Friend WithEvents pnlPageButtons As Panel
    Friend WithEvents pnlPageLimits As Panel
    Friend WithEvents pnlFooter As Panel
    Friend WithEvents lblDashboardHeader As Label
    Friend WithEvents lblThumbH As Label
    Friend WithEvents lblPos As Label
    Friend WithEvents lblSize As Label
    Friend WithEvents lblScreenRef As Label
    Friend WithEvents lblSplashImage As Label
    Friend WithEvents splashPreviewBox As PictureBox
    Friend WithEvents btnSelectSplash As Button
    Friend WithEvents btnRemoveSplash As Button
    Friend WithEvents lblLimitInfo As Label
    Friend WithEvents lblCreditUsage As Label
    Friend WithEvents lblBackgroundImage As Label
    Friend WithEvents bgPreviewBox As PictureBox
    Friend WithEvents btnSelectImage As Button
    Friend WithEvents btnRemoveImage As Button
    Friend WithEvents btnSelectColor As Button
    Friend WithEvents ColorDialog1 As ColorDialog
    Friend WithEvents btnSelectTextColor As Button
    Friend WithEvents btnSelectCloseBtnImage As Button
    Friend WithEvents set_CloseButton As CheckBox
    Friend WithEvents lblCloseBtnTransparency As Label
    Friend WithEvents nudCloseBtnTransparency As NumericUpDown
    Friend WithEvents lblClosePasscode As Label
    Friend WithEvents txtClosePasscode As TextBox
    Friend WithEvents lblCloseButton As Label
    Friend WithEvents picCloseBtnPreview As PictureBox
    Friend WithEvents lblSizeH As Label
    Friend WithEvents lblPosY As Label
    Friend WithEvents lblProcessingTimeout As Label

    ''' <summary>
    ''' These fields lack WithEvents, so their events need AddHandler; being Private, only this
    ''' class can reach them.
    ''' </summary>
    Private chkKioskNoEffect As CheckBox
    Private chkKioskEffects As CheckBox
    Private chkKioskUrl As CheckBox
    Private kioskNoEffectPreviewBox As PictureBox
    Private kioskEffectsPreviewBox As PictureBox
    Private kioskUrlPreviewBox As PictureBox
    Private btnSelectKioskNoEffect As Button
    Private btnRemoveKioskNoEffect As Button
    Private btnSelectKioskEffects As Button
    Private btnRemoveKioskEffects As Button
    Private btnSelectKioskUrl As Button
    Private btnRemoveKioskUrl As Button
    Private txtKioskUrl As TextBox
    Private lblKioskMenuTitle As Label
    Private lblKioskUrl As Label
    Private pnlPageKioskFlow As Panel
    Private pnlPageGallery As Panel
    Private pnlPageAppearance As Panel
    Private pnlPageSecurity As Panel
    Private btnNavKioskFlow As Button
    Private btnNavGallery As Button
    Private btnNavSecurity As Button
    ''' <summary>
    ''' Point is a value type, so this starts as (0, 0) rather than Nothing.
    ''' </summary>
    Private _mPos As Point


    ''' <summary>
    ''' This stays Nothing until code in this class assigns it.
    ''' </summary>
    Private saveTimer As Timer ' Declare the timer at the class level

End Class
