' Declares the .NET side of a COM automation interface for Photoshop, which a caller drives
' through late-bound IDispatch calls. An _Application opens a file path into a Document, whose
' ActiveLayer or Layers collection yields layer objects that can be cast to ArtLayer for
' AutoContrast before the Document is saved. Preferences.RulerUnits and DisplayDialogs are
' application-wide settings on the same _Application object. ExecuteAction takes an integer event
' ID, which CharIDToTypeID produces from a character code.
Imports belriLia
Imports Microsoft.VisualBasic


Namespace Global.Photoshop

    ''' <summary>
    ''' TypeIdentifierAttribute pairs the type library GUID with the type name, so the runtime
    ''' treats this enum as equivalent to the library's enum of that name; members cross COM as
    ''' their integer values, so these numbers must match the library's.
    ''' </summary>
    <System.Runtime.InteropServices.TypeIdentifierAttribute("e891ee9a-d0ae-4cb4-8871-f92c0109f18e", "Photoshop.PsDialogModes")> _
    Public Enum PsDialogModes
        psDisplayAllDialogs = 1
        psDisplayErrorDialogs = 2
        psDisplayNoDialogs = 3
    End Enum

    <System.Runtime.InteropServices.TypeIdentifierAttribute("e891ee9a-d0ae-4cb4-8871-f92c0109f18e", "Photoshop.PsUnits")> _
    Public Enum PsUnits
        ''' <summary>
        ''' RulerUnits reads and writes these values; the numbering starts at 1, so a default zero
        ''' is not a named unit.
        ''' </summary>
        psPixels = 1
        psInches = 2
        psCM = 3
        psMM = 4
        psPoints = 5
        psPicas = 6
        psPercent = 7
    End Enum


    ''' <summary>
    ''' InterfaceIsIDispatch means every call goes through IDispatch::Invoke using each member's
    ''' DispIdAttribute, so the DispId numbers, not member order or names, select what runs.
    ''' </summary>
    <System.Runtime.InteropServices.ComImportAttribute()> _
    <System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)> _
    <System.Runtime.InteropServices.TypeIdentifierAttribute()> _
    <System.Runtime.InteropServices.GuidAttribute("5DE90358-4D0B-4FA1-BA3E-C91BBA863F32")> _
    Public Interface _Application


        <System.Runtime.InteropServices.DispIdAttribute(1884320358)> _
        ReadOnly Property Preferences() As <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)> Preferences

        <System.Runtime.InteropServices.DispIdAttribute(1884640883)> _
        Property Visible() As Boolean

        <System.Runtime.InteropServices.DispIdAttribute(1096116556)> _
        Property DisplayDialogs() As PsDialogModes

        ''' <summary>
        ''' Document crosses as a BSTR path; [As] and AsSmartObject are optional VARIANTs, and
        ''' omitting them passes Missing rather than a value; the result is a Document interface.
        ''' </summary>
        <System.Runtime.InteropServices.DispIdAttribute(1349731151)> _
        Function Open(<System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr), System.Runtime.InteropServices.InAttribute()> ByVal Document As String, <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct), System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.OptionalAttribute()> ByVal [As] As Object, <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct), System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.OptionalAttribute()> ByVal AsSmartObject As Object) As <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)> Document

        <System.Runtime.InteropServices.DispIdAttribute(1903520116)> _
        Sub Quit()

        ''' <summary>
        ''' EventID is an integer, usually obtained from CharIDToTypeID; Descriptor and
        ''' DisplayDialogs are optional VARIANTs, and the returned ActionDescriptor comes back as an
        ''' interface pointer.
        ''' </summary>
        <System.Runtime.InteropServices.DispIdAttribute(1349280121)> _
        Function ExecuteAction(<System.Runtime.InteropServices.InAttribute()> ByVal EventID As Integer, <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct), System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.OptionalAttribute()> ByVal Descriptor As Object, <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct), System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.OptionalAttribute()> ByVal DisplayDialogs As Object) As <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)> ActionDescriptor

        ''' <summary>
        ''' Converts a character code string into the integer ID that ExecuteAction expects.
        ''' </summary>
        <System.Runtime.InteropServices.DispIdAttribute(1098002483)> _
        Function CharIDToTypeID(<System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr), System.Runtime.InteropServices.InAttribute()> ByVal CharID As String) As Integer

    End Interface


    <System.Runtime.InteropServices.ComImportAttribute()> _
    <System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)> _
    <System.Runtime.InteropServices.TypeIdentifierAttribute()> _
    <System.Runtime.InteropServices.GuidAttribute("288BC58E-AB6A-467C-B244-D225349E3EB3")> _
    Public Interface Preferences

        ''' <summary>
        ''' Setting this changes the units for the whole application through the shared Preferences
        ''' object.
        ''' </summary>
        <System.Runtime.InteropServices.DispIdAttribute(1349661237)> _
        Property RulerUnits() As PsUnits

    End Interface


    <System.Runtime.InteropServices.ComImportAttribute()> _
    <System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)> _
    <System.Runtime.InteropServices.TypeIdentifierAttribute()> _
    <System.Runtime.InteropServices.GuidAttribute("16BE80A3-57B1-4871-83AC-7F844EEEB1CA")> _
    Public Interface ArtLayer

        ''' <summary>
        ''' Document.ActiveLayer returns a plain Object, so the caller casts it to ArtLayer before
        ''' calling this.
        ''' </summary>
        <System.Runtime.InteropServices.DispIdAttribute(1097084978)> _
        Sub AutoContrast()

    End Interface

    <System.Runtime.InteropServices.ComImportAttribute()> _
    <System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)> _
    <System.Runtime.InteropServices.TypeIdentifierAttribute()> _
    <System.Runtime.InteropServices.GuidAttribute("DDA16C46-15B2-472D-A659-41AA7BFDC4FD")> _
    Public Interface Layers
        Inherits System.Collections.IEnumerable

        <System.Runtime.InteropServices.DispIdAttribute(1668183141)> _
        ReadOnly Property Count() As Integer

        ''' <summary>
        ''' DispId 0 is the default member, so indexing the collection directly calls Item; the key
        ''' goes out as a VARIANT and the layer comes back as IDispatch in an Object.
        ''' </summary>
        <System.Runtime.InteropServices.DispIdAttribute(0)> _
        Default ReadOnly Property Item(<System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)> ByVal ItemKey As Object) As <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)> Object

    End Interface

    <System.Runtime.InteropServices.ComImportAttribute()> _
    <System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)> _
    <System.Runtime.InteropServices.TypeIdentifierAttribute()> _
    <System.Runtime.InteropServices.GuidAttribute("B1ADEFB6-C536-42D6-8A83-397354A769F8")> _
    Public Interface Document

        ''' <summary>
        ''' Typed as an IDispatch Object rather than ArtLayer, so both reads and assignments go
        ''' through late-bound objects.
        ''' </summary>
        <System.Runtime.InteropServices.DispIdAttribute(1668435058)> _
        Property ActiveLayer() As <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)> Object

        <System.Runtime.InteropServices.DispIdAttribute(1665956210)> _
        ReadOnly Property Layers() As <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)> Layers

        ''' <summary>
        ''' Saves the document to its current file with no arguments.
        ''' </summary>
        <System.Runtime.InteropServices.DispIdAttribute(1346589558)> _
        Sub Save()

    End Interface


End Namespace
