' Stands in for ComponentOne C1Input (C1.Win.C1Input): C1TextBox as a box hosting a TextBox, and
' C1DateEdit hosting a DateTimePicker.
Imports System.ComponentModel

Namespace C1.Win.C1Input

    Public Enum FormatTypeEnum
        ShortDate
        LongDate
    End Enum

    <Flags> Public Enum DropDownControlButtonFlags
        None = 0
        DropDown = 1
    End Enum

    Public Class C1TextBox
        Inherits Control
        Implements ISupportInitialize

        Protected ReadOnly Box As Control

        Public Sub New()
            Me.New(New TextBox)
        End Sub
        Protected Sub New(box As Control)
            Me.Box = box
            box.Dock = DockStyle.Fill
            Controls.Add(box)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>Settings of the drop-down calendar.</summary>
    Public Class DateEditCalendar
        Public Property ShowClearButton As Boolean
        Public Property ShowToday As Boolean = True
    End Class

    Public Class C1DateEdit
        Inherits C1TextBox

        Public Sub New()
            MyBase.New(New DateTimePicker With {.Format = DateTimePickerFormat.Short})
        End Sub

        Private ReadOnly Property Picker As DateTimePicker
            Get
                Return CType(Box, DateTimePicker)
            End Get
        End Property

        Public ReadOnly Property Calendar As New DateEditCalendar

        ''' <summary>The date shown (a Date).</summary>
        Public Property Value As Object
            Get
                Return Picker.Value
            End Get
            Set(value As Object)
                ' CDate throws InvalidCastException for DBNull and turns Nothing into
                ' Date.MinValue, which the DateTimePicker rejects, while C1DateEdit itself accepts
                ' DBNull as an empty value.
                Picker.Value = CDate(value)
            End Set
        End Property

        Public Property FormatType As FormatTypeEnum
            Get
                Return If(Picker.Format = DateTimePickerFormat.Long, FormatTypeEnum.LongDate, FormatTypeEnum.ShortDate)
            End Get
            Set(value As FormatTypeEnum)
                Picker.Format = If(value = FormatTypeEnum.LongDate, DateTimePickerFormat.Long, DateTimePickerFormat.Short)
            End Set
        End Property

        ''' <summary>DropDown shows the calendar button; None shows up/down arrows instead.</summary>
        Public Property VisibleButtons As DropDownControlButtonFlags
            Get
                Return If(Picker.ShowUpDown, DropDownControlButtonFlags.None, DropDownControlButtonFlags.DropDown)
            End Get
            Set(value As DropDownControlButtonFlags)
                Picker.ShowUpDown = (value And DropDownControlButtonFlags.DropDown) = 0
            End Set
        End Property
    End Class
End Namespace
