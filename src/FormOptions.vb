' Declares, as part of a designer-generated Form class, the combo boxes, labels and check boxes
' for grip colors, a context choice, colors numbered 2 through 11 and a current-profile display,
' plus three private fields that hold form state. Every control field is declared WithEvents, so
' handlers can bind to it through Handles clauses, and each field holds Nothing until it is
' assigned.
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports ObjLib


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormOptions
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a different control to one of them moves any
    ''' Handles-bound handlers over to the new instance.
    ''' </summary>
    Friend WithEvents ComboGripBorder As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGripHoverColor As System.Windows.Forms.Label
    Friend WithEvents ComboGripHover As System.Windows.Forms.ComboBox
    Friend WithEvents LabelSelectedGripColor As System.Windows.Forms.Label
    Friend WithEvents ComboGripUnselect As System.Windows.Forms.ComboBox
    Friend WithEvents LabelUnselectedGripColor As System.Windows.Forms.Label
    Friend WithEvents ComboGripSelection As System.Windows.Forms.ComboBox
    Friend WithEvents ComboContext As System.Windows.Forms.ComboBox
    Friend WithEvents LabelColor10 As System.Windows.Forms.Label
    Friend WithEvents ComboColor10 As System.Windows.Forms.ComboBox
    Friend WithEvents LabelColor9 As System.Windows.Forms.Label
    Friend WithEvents ComboColor9 As System.Windows.Forms.ComboBox
    Friend WithEvents LabelColor8 As System.Windows.Forms.Label
    Friend WithEvents ComboColor8 As System.Windows.Forms.ComboBox
    Friend WithEvents LabelColor7 As System.Windows.Forms.Label
    Friend WithEvents ComboColor7 As System.Windows.Forms.ComboBox
    Friend WithEvents LabelColor6 As System.Windows.Forms.Label
    Friend WithEvents ComboColor6 As System.Windows.Forms.ComboBox
    Friend WithEvents LabelColor5 As System.Windows.Forms.Label
    Friend WithEvents ComboColor5 As System.Windows.Forms.ComboBox
    Friend WithEvents LabelColor4 As System.Windows.Forms.Label
    Friend WithEvents ComboColor4 As System.Windows.Forms.ComboBox
    Friend WithEvents LabelColor3 As System.Windows.Forms.Label
    Friend WithEvents ComboColor3 As System.Windows.Forms.ComboBox
    Friend WithEvents LabelColor2 As System.Windows.Forms.Label
    Friend WithEvents ComboColor2 As System.Windows.Forms.ComboBox
    Friend WithEvents LabelColor11 As System.Windows.Forms.Label
    Friend WithEvents ComboColor11 As System.Windows.Forms.ComboBox
    Friend WithEvents LabelCurrentProfileLabel As System.Windows.Forms.Label
    Friend WithEvents LabelCurrentProfile As System.Windows.Forms.Label
    Friend WithEvents CheckSelectAfterCommand As System.Windows.Forms.CheckBox
    Friend WithEvents CheckDwgDxfFileOpen As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Dim at class level declares a Private field, so this Boolean is visible only inside
    ''' FormOptions and starts out False.
    ''' </summary>
    Dim islemyapma As Boolean
    ''' <summary>
    ''' Also a Private field, shared by every method of this partial class.
    ''' </summary>
    Dim selectedProfile As ObjLib.GlobalSettingsStructure
    ''' <summary>
    ''' This stays Nothing until a Collection is created and assigned to it, and a Visual Basic
    ''' Collection is indexed from 1, not 0.
    ''' </summary>
    Dim AdditionalColors As Collection

End Class
