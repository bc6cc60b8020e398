' Stand-in for FarsiLibrary.Win's tab strip, written from Cody's calls alone: a TabControl whose
' pages each hold one control.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace FarsiLibrary.Win
    ''' <summary>
    ''' AddTab and SelectedItem work on TabControl pages, and SelectedItem gives Nothing when no tab
    ''' is selected.
    ''' </summary>
    Public Class FATabStrip
        Inherits TabControl
        Implements ISupportInitialize

        Public Property SelectedItem As FATabStripItem
            Get
                Return TryCast(SelectedTab, FATabStripItem)
            End Get
            Set(value As FATabStripItem)
                SelectedTab = value
            End Set
        End Property

        Public Sub AddTab(item As FATabStripItem)
            TabPages.Add(item)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class FATabStripItem
        Inherits TabPage

        Public Sub New(title As String, control As Control)
            MyBase.New(title)
            Controls.Add(control)
        End Sub

        Public Property Title As String
            Get
                Return Text
            End Get
            Set(value As String)
                Text = value
            End Set
        End Property
    End Class
End Namespace
