' Stand-in for the DevComponents DotNetBar controls, which no registry serves. It holds only the
' types and members that mainForm uses, built on Windows Forms: the shell is a menu strip with the
' File menu, the tabs and the HELP and UPDATE buttons over the tab panels.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Namespace DevComponents.DotNetBar
    Public Enum eCornerType
        Square
    End Enum

    Public Enum eStyleTextAlignment
        Center
    End Enum

    Public Enum eDotNetBarStyle
        Office2010
    End Enum

    Public Enum eStyle
        Metro
    End Enum

    Public Class ElementStyle
        Public Property [Class] As String
        Public Property CornerType As eCornerType
        Public Property TextAlignment As eStyleTextAlignment
    End Class

    Public Class SystemText
        Public Property MaximizeRibbonText As String
        Public Property MinimizeRibbonText As String
        Public Property QatAddItemText As String
        Public Property QatCustomizeMenuLabel As String
        Public Property QatCustomizeText As String
        Public Property QatDialogAddButton As String
        Public Property QatDialogCancelButton As String
        Public Property QatDialogCaption As String
        Public Property QatDialogCategoriesLabel As String
        Public Property QatDialogOkButton As String
        Public Property QatDialogPlacementCheckbox As String
        Public Property QatDialogRemoveButton As String
        Public Property QatPlaceAboveRibbonText As String
        Public Property QatPlaceBelowRibbonText As String
        Public Property QatRemoveItemText As String
    End Class

    ' An item of a strip: it shows its text, raises Click and honours Enabled.
    Public Class BaseItem
        Inherits ToolStripMenuItem

        Public ReadOnly Property SubItems As ToolStripItemCollection
            Get
                Return DropDownItems
            End Get
        End Property
    End Class

    Public Class ButtonItem
        Inherits BaseItem
    End Class

    Public Class LabelItem
        Inherits BaseItem
    End Class

    Public Class LabelX
        Inherits Label
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property TextLineAlignment As StringAlignment
    End Class

    Public Class StyleManager
        Inherits Component
        Public Property ManagerStyle As eStyle
        Public Property MetroColorParameters As Metro.ColorTables.MetroColorGeneratorParameters

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub
    End Class
End Namespace

Namespace DevComponents.DotNetBar.Metro.ColorTables
    Public Class MetroColorGeneratorParameters
        Public ReadOnly CanvasColor, BaseColor As Color

        Public Sub New(canvasColor As Color, baseColor As Color)
            Me.CanvasColor = canvasColor
            Me.BaseColor = baseColor
        End Sub
    End Class
End Namespace

Namespace DevComponents.DotNetBar.Metro
    Public Class MetroAppForm
        Inherits Form
    End Class

    ' The strip across the top: its items (File menu and tabs) at the left, HELP and the
    ' settings button at the right; the tab panels fill the rest.
    Public Class MetroShell
        Inherits Control
        Public Event HelpButtonClick As EventHandler
        Public Event SettingsButtonClick As EventHandler
        Private ReadOnly strip As New MenuStrip With {.Dock = DockStyle.Top}
        Private ReadOnly help As New ToolStripMenuItem("HELP") With {.Alignment = ToolStripItemAlignment.Right}
        Private ReadOnly settings As New ToolStripMenuItem With {.Alignment = ToolStripItemAlignment.Right}
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public ReadOnly Property SystemText As New SystemText
        Public Property CaptionVisible As Boolean
        Public Property HelpButtonText As String
        Public Property KeyTipsFont As Font
        Public Property TabStripFont As Font

        Public Sub New()
            strip.Items.AddRange({help, settings})
            AddHandler help.Click, Sub(sender, e) RaiseEvent HelpButtonClick(Me, e)
            AddHandler settings.Click, Sub(sender, e) RaiseEvent SettingsButtonClick(Me, e)
            Controls.Add(strip)
        End Sub

        Public ReadOnly Property Items As ToolStripItemCollection
            Get
                Return strip.Items
            End Get
        End Property

        Public Property SettingsButtonText As String
            Get
                Return settings.Text
            End Get
            Set(value As String)
                settings.Text = value
            End Set
        End Property

        ' Docking goes from the last control to the first, so each panel moves ahead of the strip.
        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            If e.Control IsNot strip Then e.Control.BringToFront()
            MyBase.OnControlAdded(e)
        End Sub
    End Class

    Public Class MetroTabPanel
        Inherits Panel
        Public Property ColorSchemeStyle As eDotNetBarStyle
        Public ReadOnly Property Style As New ElementStyle
        Public ReadOnly Property StyleMouseDown As New ElementStyle
        Public ReadOnly Property StyleMouseOver As New ElementStyle
    End Class

    ' The File menu: opening it raises Click first, so that its handler can set up the items.
    Public Class MetroAppButton
        Inherits ButtonItem
        Public Property AutoExpandOnClick As Boolean
        Public Property CanCustomize As Boolean
        Public Property ImageFixedSize As Size
        Public Property ImagePaddingHorizontal As Integer
        Public Property ImagePaddingVertical As Integer
        Public Property ShowSubItems As Boolean

        Protected Overrides Sub OnClick(e As EventArgs)
        End Sub

        Protected Overrides Sub OnDropDownShow(e As EventArgs)
            MyBase.OnClick(e)
            MyBase.OnDropDownShow(e)
        End Sub
    End Class

    ' A tab: a click checks it and shows its panel, and unchecks the other tabs and hides theirs.
    Public Class MetroTabItem
        Inherits BaseItem
        Public Property Panel As MetroTabPanel

        Protected Overrides Sub OnClick(e As EventArgs)
            For Each other In Owner.Items.OfType(Of MetroTabItem)()
                other.Checked = other Is Me
                other.Panel.Visible = other Is Me
            Next
            MyBase.OnClick(e)
        End Sub
    End Class

    Public Class MetroStatusBar
        Inherits StatusStrip
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property ContainerControlProcessDialogKey As Boolean
    End Class
End Namespace

Namespace DevComponents.DotNetBar.Controls
    Public Class ReflectionImage
        Inherits PictureBox
        Public ReadOnly Property BackgroundStyle As New ElementStyle
    End Class

    ' Shows the text of its markup, without the tags.
    Public Class ReflectionLabel
        Inherits Label
        Public ReadOnly Property BackgroundStyle As New ElementStyle

        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(value As String)
                MyBase.Text = Regex.Replace(value, "<[^>]*>", "")
            End Set
        End Property
    End Class
End Namespace
