' Shows an About dialog whose Load handler fills labels with a fixed description, the version
' string from MainForm and the machine name, and builds a link label. Clicking the link marks it
' visited and opens its stored target, and the Close button closes the form.
Option Strict On
Option Explicit On

Imports System.Windows.Forms

Public Class frmHelpAbout

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> Private Sub frmHelpAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblDescription.Text = "Agilent 86038A" + ControlChars.NewLine + _
                              "Optical Dispersion Analyzer" + ControlChars.NewLine + _
                              "Copyright © 2003" + ControlChars.NewLine + _
                              "Agilent Technologies"
        lblBuildNumber.Text = MainForm.GetMajorMinorVersionString()
        lblComputerNameValue.Text = Environment.MachineName

        'Web Site Link
        Dim firstPart As String = "Click here to visit the "
        Dim linkText As String = "Agilent ODA Website"

        lnkODAWebSite.Text = firstPart + linkText + "."

        'Add Link
        Dim spLink As String = "http://www.instrument-vendor.example/comms/oda"
        ' The link span starts after firstPart, at index 24, and runs the 19 characters of
        ' linkText, so the leading words and the final period stay unclickable.
        lnkODAWebSite.Links.Add(firstPart.Length, linkText.Length, spLink)

    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub lnkODAWebSite_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkODAWebSite.LinkClicked
        lnkODAWebSite.LinkVisited = True
        ' LinkData is the address string stored when the link was added, and Process.Start hands
        ' it to the shell's default handler.
        System.Diagnostics.Process.Start(e.Link.LinkData.ToString())

    End Sub

End Class
