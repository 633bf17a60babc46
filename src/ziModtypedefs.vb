Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms

''' <summary>
''' Assigning one of these structures copies its fields. Array members such as Attributes() or
''' sFields() still point to the same array, so changing an element through the copy also changes
''' the original.
''' </summary>
Public Class Stc

    ''' <summary>
    ''' The first member has the value 0, so a SourceApp field that is never assigned, such as
    ''' Mg_Part.DataSource, reads as cplogic and not as no_app, which has the value 4.
    ''' </summary>
    Public Enum SourceApp
        cplogic
        cpcb
        cExcel
        cpa
        no_app
    End Enum
    ''' <summary>
    ''' Parttype is the first member with the value 0, so it is also the value of any unassigned
    ''' LibraryItemType variable.
    ''' </summary>
    Public Enum LibraryItemType
        Parttype
        Decal
        CAE
        Lines
    End Enum

    ''' <summary>
    ''' This enum types the bracketed [Type] field of S3CWtype. An S3CWtype that is never set up
    ''' reports NumericType, the member with the value 0.
    ''' </summary>
    Public Enum Fieldtype
        NumericType
        TextType
        DateType
    End Enum

    ''' <summary>
    ''' VersionType and UserLevel declare the same two names with the values 0 and 1, but they are
    ''' separate enum types. A value of one is not a value of the other without a conversion.
    ''' </summary>
    Public Enum VersionType
        Nolic
        Full
    End Enum

    Public Enum UserLevel
        Nolic
        Full
    End Enum

    ''' <summary>
    ''' Both this enum and IniSectionDB start at 0, so the first member is the default for any
    ''' variable of these types that is never assigned.
    ''' </summary>
    Public Enum IniSections
        IgnoredTables
        toinen
    End Enum
    Public Enum IniSectionDB
        Unique
        UniqueGlobal
    End Enum

    ''' <summary>
    ''' Declaring an ExcComp leaves sAttrs as Nothing until it is given an array.
    ''' IsNZTwoColBomparams can tell the two states apart before the array is indexed.
    ''' </summary>
    Structure ExcComp
        Dim sPartno, sDesc, sExcIndex, sRefdes As String
        Dim sAttrs() As STwoColBomparams
        Dim iExcelRow As Integer
        Dim bRohs As Boolean
        Dim sRoHSLinkCol, sRohsCol As String

    End Structure

    ''' <summary>
    ''' A new TableField has Nothing in its string fields, False in its flags and 0 in iLen.
    ''' IsInArrayTableField reads only sFieldName when it searches an array of these.
    ''' </summary>
    Structure TableField
        Dim sFieldName As String
        Dim sType As String
        Dim bID As Boolean
        Dim bUnique As Boolean
        Dim bUniqueGlobal As Boolean
        Dim sTableNm As String
        Dim iLen As Integer

    End Structure

    ''' <summary>
    ''' sFields stays Nothing until it is allocated, and IsNZTableField tests that state. Copying a
    ''' TableFieldCollection shares its sFields array with the original.
    ''' </summary>
    Structure TableFieldCollection
        Dim sTableName As String
        Dim sIDFieldName As String
        Dim sFields() As TableField
        Dim bIgnore As Boolean

    End Structure

    ''' <summary>
    ''' IsNZFieldTable checks an array of these structures. The sTableNames array inside each one is
    ''' a String array, so IsNZ is the check that fits it.
    ''' </summary>
    Structure FieldTableCollection
        Dim sFieldName As String
        Dim sFieldType As String
        Dim bUnique As Boolean
        Dim bUniqueGlobal As Boolean
        Dim bID As Boolean
        Dim sTableNames() As String

    End Structure

    ''' <summary>
    ''' iValCnt is a separate counter. Nothing here ties it to the length of sValues. IsNZIni,
    ''' unlike the other checks, also rejects a zero-length array of Inifile.
    ''' </summary>
    Structure Inifile
        Dim sSection As String
        Dim iValCnt As Integer
        Dim sValues() As String

    End Structure

    Structure AssemblyVariantPart
        Dim sRefDes As String
        Dim bNotInstalled As Boolean
        Dim sSubstitute As String
    End Structure
    ''' <summary>
    ''' VariantParts starts as Nothing. A LayoutPart therefore nests two levels of arrays,
    ''' AssemblyVariants and then VariantParts, and each level must be allocated before it is
    ''' indexed.
    ''' </summary>
    Structure AssemblyVariant
        Dim SVariantName As String
        Dim IVarID As Integer
        Dim VariantParts() As AssemblyVariantPart
    End Structure
    ''' <summary>
    ''' The count fields (AssOptCount, AttributeCount, SheetCnt, gvaGAVcount) are stored apart from
    ''' their arrays. Nothing here keeps them equal to the array lengths.
    ''' </summary>
    Structure Mg_Part
        Dim iD As Long
        Dim bECOregistered, bNotInstalled, blnRootgate, blnRemap, bVarExistOnLoad, bVisibleAttrs, bNeverInstall As Boolean
        Dim ptID As Long
        Dim DecalName As String
        Dim DecalAlternative As Integer
        Dim DecalLogic As String
        Dim RefDes As String
        Dim PtypeName As String
        Dim PartCode As String
        Dim DesignProjectID As Long
        ''' <summary>
        ''' These three Doubles and Layer start at 0 in a new Mg_Part, so an unset location reads as
        ''' the point 0,0 with no rotation.
        ''' </summary>
        Dim Xloc, Yloc, Rotation As Double
        Dim Layer As Integer
        Dim SMT As Boolean
        Dim AssOptCount As Integer
        Dim AssOpts() As MG_CompsAssemblyOpt
        Dim AttributeCount As Integer
        Dim Attributes() As PADS_Attr
        ''' <summary>
        ''' Unless it is assigned, DataSource reads as SourceApp.cplogic, because that member has
        ''' the value 0.
        ''' </summary>
        Dim DataSource As SourceApp
        Dim SheetCnt As Integer
        Dim Sheets() As String
        Dim LFam As String
        ''' <summary>
        ''' gvaGAVcount, declared after this array, is its stored count. As the structure comment
        ''' says, nothing keeps the two equal.
        ''' </summary>
        Dim gvaGateAttrVisibilitylisting() As GateAttrVisibList
        Dim gvaGAVcount As Integer
    End Structure
    ''' <summary>
    ''' ivisibleCount is stored apart from gvaVisibleAttrs in the same way, so code that loops over
    ''' gvaVisibleAttrs must choose between the counter and UBound.
    ''' </summary>
    Structure GateAttrVisibList
        Dim iGatenumber As Integer
        Dim ivisibleCount As Integer
        Dim gvaVisibleAttrs() As GateVisibleAttrs
    End Structure
    Structure GateVisibleAttrs
        Dim iAttrNum As Integer
        Dim sAttrNm As String
        Dim bVisible As Boolean
    End Structure
    ''' <summary>
    ''' AttrCnt is a separate counter for the Attrs array. Copying an option shares its Attrs array
    ''' with the original.
    ''' </summary>
    Structure MG_CompsAssemblyOpt
        Dim AssemblyOptName As String
        Dim Installed As Boolean
        Dim Substituted As Boolean
        Dim SubstPartType As String
        Dim RefDes As String
        Dim Revision As String
        Dim Attrs() As MG_CoAsVarAttr
        Dim AttrCnt As Integer
        Dim bNonMatchDecal As Boolean
    End Structure
    Structure MG_CoAsVarAttr
        Dim Aname As String
        Dim AVal As String
    End Structure
    ''' <summary>
    ''' A TimeStamp that is never assigned holds DateTime.MinValue in Modified and Nothing in its
    ''' strings.
    ''' </summary>
    Structure TimeStamp
        Dim Modified As DateTime
        Dim Itemname As String
        Dim SecItemName As String
        Dim Status As String
        Dim PartCode As String
    End Structure
    ''' <summary>
    ''' IsNZPadsAttrs checks whether an array of these is allocated. A new PADS_Attr has idx 0 and
    ''' Nothing in every string.
    ''' </summary>
    Structure PADS_Attr
        Dim OrigName As String
        Dim Name As String
        Dim Value As String
        Dim AdditionalInfo As String
        Dim idx As Integer
    End Structure
    ''' <summary>
    ''' Each array here (Attrs, Gates, SignalPins, AlphaLines, UnusedPins) has its own count field,
    ''' and the structure does nothing to keep them in step. TStamp is a nested structure, so it is
    ''' copied in full when a ParttypeItem is assigned, while the arrays stay shared.
    ''' </summary>
    Structure ParttypeItem
        Dim PtypeName As String
        Dim Decal As String
        Dim LogicFamily As String
        Dim ElectricField As String
        Dim AbsoluteValue As Double
        Dim UnitType As String
        Dim LibraryName As String
        Dim Attrs() As PADS_Attr
        Dim AttrsCnt As Integer
        Dim Gates() As String
        Dim GatesCnt As Integer
        Dim SignalPins() As String
        Dim SignalPinsRowCnt As Integer
        Dim AlphaLines() As String
        Dim AlphaLinesCnt As Integer
        Dim UnusedPins() As String
        Dim UnusedPinsRowCnt As Integer
        Dim TStamp As TimeStamp
        Dim PrefixedParttype As String
        Dim AttrCount As Integer
    End Structure
    ''' <summary>
    ''' Both DateTime fields read DateTime.MinValue until they are set. IsNZLibList tests whether an
    ''' array of LibList is allocated.
    ''' </summary>
    Structure LibList
        Dim sFullName As String
        Dim sName As String
        Dim dteTimeSt As DateTime
        Dim dteTimeStD As DateTime
        Dim iType As Integer
        Dim bChanged As Boolean
        Dim iCompCount As Integer
    End Structure
    ''' <summary>
    ''' IsNZPadslib checks arrays of this structure. bSync and blnOk start as False and iSyncVal
    ''' starts as 0.
    ''' </summary>
    Structure Padslib
        Dim sFullPath As String
        Dim sJustPath As String
        Dim sFName As String
        Dim sJustName As String
        Dim Dte As DateTime
        Dim blnOk As Boolean
        Dim bSync As Boolean
        Dim iSyncVal As Integer
    End Structure
    Structure LayoutPart
        Dim sRefDes As String
        Dim sPtypeNm As String
        Dim sDecalNm As String
        Dim sLogicFamily As String
        Dim AssemblyVariants() As AssemblyVariant


    End Structure
    ''' <summary>
    ''' Several columns are held twice, once as an Integer (iRefdesCol, iIndexCol, iRoHSCol,
    ''' iRoHSlinkCol) and once as a String. Nothing in the structure makes the two agree.
    ''' </summary>
    Structure SBomParams
        Dim sAttrNames() As STwoColBomparams
        Dim bNoTitles As Boolean
        Dim iRefdesCol As Integer
        Dim sRefdesCol As String
        Dim iIndexCol As Integer
        Dim sIndexCol As String
        Dim sIndexSaveAs As String
        Dim sBomParamName As String
        Dim iRoHSCol As Integer
        Dim sRoHSTitle, sRoHSSave As String
        Dim iRoHSlinkCol As Integer
        Dim sRoHSLinkCol, sRoHSLinkSaveCol As String
    End Structure
    ''' <summary>
    ''' sAttrNames in SBomParams and sAttrs in ExcComp are both arrays of this structure.
    ''' IsNZTwoColBomparams checks whether such an array is allocated.
    ''' </summary>
    Structure STwoColBomparams
        Dim sCol1 As String
        Dim sCol2 As String
        Dim iCol1 As Integer
        Dim sRohs As String
        Dim sRohslink As String
    End Structure
    Structure TooLongAttr
        Dim AttributeName As String
        Dim TrimmedValue As String
        Dim OriginalValue As String
    End Structure

    ''' <summary>
    ''' AttrCount is stored apart from TooLongAttrs, as with the other count fields in this class.
    ''' </summary>
    Structure AttributesTooLong
        Dim AttrCount As Integer
        Dim TooLongAttrs() As TooLongAttr
    End Structure

    ''' <summary>
    ''' Arrays of this structure go through IsNZ2col and IsInArrayTwocol, and the search reads only
    ''' s1.
    ''' </summary>
    Structure S2CArr
        Dim s1 As String
        Dim s2 As String
    End Structure

    ''' <summary>
    ''' IsNZ3col and IsInArray3col handle arrays of this structure, and the search looks only at s1.
    ''' </summary>
    Structure S3CArr
        Dim s1 As String
        Dim s2 As String
        Dim s3 As String
    End Structure

    Structure S3CWtype
        Dim s1 As String
        Dim s2 As String
        Dim s3 As String
        Dim v1, v2 As Double
        Dim dte As Date

        ''' <summary>
        ''' The brackets let the reserved word Type be used as a field name.
        ''' </summary>
        Dim [Type] As Fieldtype
        ''' <summary>
        ''' iType and [Type] are separate fields. Both start at 0 and nothing here links them.
        ''' </summary>
        Dim iType As Integer
        Dim bNull As Boolean
        Dim bAutoIncrement As Boolean
    End Structure

End Class

''' <summary>
''' One IsNZ function exists per element type because a ByRef array parameter needs an argument of
''' exactly that array type. Each function only tests whether UBound succeeds, with IsNZIni as the
''' one exception.
''' </summary>
Module isZtests


    ''' <summary>
    ''' Each IsNZ check tells whether an array is allocated. UBound throws on an array that is
    ''' Nothing, and the error jumps to L0. That falls through to End Function, so the function
    ''' returns False, the default. An allocated array with no elements has UBound -1 and still
    ''' gives True here.
    ''' </summary>
    Public Function IsNZ2col(ByRef sArr() As Stc.S2CArr) As Boolean
        On Error GoTo L0
        Dim ival As Integer = UBound(sArr)
        Return True
L0:
    End Function
    ''' <summary>
    ''' This is the IsNZ2col pattern applied to S3CArr arrays, with the same results: False for
    ''' Nothing and True for any allocated array, including an empty one.
    ''' </summary>
    Public Function IsNZ3col(ByRef sArr() As Stc.S3CArr) As Boolean
        On Error GoTo L0
        Dim ival As Integer = UBound(sArr)
        Return True
L0:
    End Function
    ''' <summary>
    ''' Same check written with Try instead of On Error, and with the same results.
    ''' </summary>
    Public Function IsNZ3CWtype(ByRef sArr() As Stc.S3CWtype) As Boolean
        ' The Catch turns the exception that UBound raises on an unallocated array into False,
        ' which matches the On Error variants.
        Try
            Dim ival As Integer = UBound(sArr)
            Return True

        Catch ex As Exception
            Return False

        End Try

    End Function

    Public Function IsNZTableFieldCollection(ByRef sA() As Stc.TableFieldCollection) As Boolean
        Try
            ' UBound returns an Integer, and storing it in a Long only widens it. The value itself
            ' is never used; the call exists only for its chance to throw.
            Dim ival As Long = UBound(sA)
            Return True

        Catch ex As Exception
            Return False

        End Try

    End Function

    ''' <summary>
    ''' IsNZAssemblyVariantPart is the check that fits VariantParts inside an AssemblyVariant.
    ''' </summary>
    Public Function IsNZAssemblyVariantPart(ByRef sA() As Stc.AssemblyVariantPart) As Boolean
        Try
            Dim ival As Long = UBound(sA)
            Return True

        Catch ex As Exception
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Unlike the other checks, this one also returns False for a zero-length array, where UBound
    ''' is -1.
    ''' </summary>
    Public Function IsNZIni(ByRef sA() As Stc.Inifile) As Boolean
        Try
            Dim ival As Long = UBound(sA)
            ' For example, an array declared as (-1) has UBound -1 and gives False, while an array
            ' declared as (0) holds one element, has UBound 0 and gives True.
            If ival >= 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False

        End Try

    End Function

    ''' <summary>
    ''' IsInArrayTableField calls this before it loops, so an unallocated sFields gives False
    ''' instead of an error.
    ''' </summary>
    Public Function IsNZTableField(ByRef sA() As Stc.TableField) As Boolean
        On Error GoTo L0
        Dim ival As Long = UBound(sA)
        Return True
L0:
    End Function
    Public Function IsNZFieldTable(ByRef sA() As Stc.FieldTableCollection) As Boolean
        On Error GoTo L0
        Dim ival As Long = UBound(sA)
        Return True
L0:
    End Function
    ''' <summary>
    ''' IsInArray relies on this check. A zero-length array passes it, and the loop from 0 to -1
    ''' that follows then never runs.
    ''' </summary>
    Public Function IsNZ(ByRef sA() As String) As Boolean
        On Error GoTo L0
        Dim ival As Long = UBound(sA)
        Return True
L0:
    End Function
    Public Function IsNZint(ByRef sA() As Integer) As Boolean
        On Error GoTo L0
        Dim ival As Long = UBound(sA)
        Return True
L0:
    End Function
    Public Function IsNZlong(ByRef sA() As Long) As Boolean
        On Error GoTo L0
        Dim ival As Long = UBound(sA)
        Return True
L0:
    End Function

    Public Function IsNZTwoColBomparams(ByRef sA() As Stc.STwoColBomparams) As Boolean
        On Error GoTo L0
        Dim ival As Long = UBound(sA)
        Return True
L0:
    End Function

    Public Function IsNZPadslib(ByRef sA() As Stc.Padslib) As Boolean
        On Error GoTo L0
        Dim ival As Long = UBound(sA)
        Return True
L0:
    End Function
    Public Function IsNZLibList(ByRef sA() As Stc.LibList) As Boolean
        On Error GoTo L0
        Dim ival As Long = UBound(sA)
        Return True
L0:
    End Function
    Public Function IsNZPtypeItems(ByRef sA() As Stc.ParttypeItem) As Boolean
        On Error GoTo L0
        Dim ival As Long = UBound(sA)
        Return True
L0:
    End Function


    Public Function IsNZPadsAttrs(ByRef sA() As Stc.PADS_Attr) As Boolean
        On Error GoTo L0
        Dim ival As Long = UBound(sA)
        Return True
L0:
    End Function

    ''' <summary>
    ''' Returns True at the first match, and False for an unallocated array. sCand is ByVal, so
    ''' lowering it below leaves the caller's string unchanged. bNonCaseSensitive is only read,
    ''' never written.
    ''' </summary>
    Public Function IsInArray(ByVal sCand As String, ByRef sArr() As String, Optional ByRef bNonCaseSensitive As Boolean = False) As Boolean
        Dim breturn As Boolean = False
        ' If the array is allocated but empty, the check still passes, both loops run zero times,
        ' and the result stays False.
        If IsNZ(sArr) = True Then
            Dim i As Long
            ' The optional default of False selects the branch that uses plain "=", the one that
            ' follows Option Compare.
            If bNonCaseSensitive = False Then
                For i = 0 To UBound(sArr)
                    ' Plain "=" follows the project's Option Compare setting. A Nothing entry
                    ' compares equal to an empty candidate.
                    If sCand = sArr(i) Then
                        breturn = True

                        Exit For
                    End If
                Next i
            Else
                ' Both sides go through LCase$, so case is ignored in this branch.
                sCand = LCase$(sCand)
                For i = 0 To UBound(sArr)
                    If sCand = LCase$(sArr(i)) Then
                        breturn = True

                        Exit For
                    End If
                Next i
            End If
        End If
        Return breturn
    End Function

    ''' <summary>
    ''' Matches on sFieldName only. The other fields of TableField are not compared.
    ''' </summary>
    Public Function IsInArrayTableField(ByVal sCand As String, ByRef sArr() As Stc.TableField, ByRef bNonCaseSensitive As Boolean) As Boolean
        ' Unlike IsInArray3col, this search is wrapped in Try, so an exception inside the loop
        ' shows a message box instead of reaching the caller.
        Try
            Dim bReturn As Boolean = False

            If IsNZTableField(sArr) = True Then
                Dim i As Long
                If bNonCaseSensitive = False Then
                    For i = 0 To UBound(sArr)
                        If sCand = sArr(i).sFieldName Then
                            bReturn = True

                            Exit For
                        End If
                    Next i
                Else
                    ' The lowered candidate is computed once here and reused for every element.
                    ' Only the array side is lowered inside the loop.
                    sCand = LCase$(sCand)
                    For i = 0 To UBound(sArr)
                        If sCand = LCase$(sArr(i).sFieldName) Then
                            bReturn = True

                            Exit For
                        End If
                    Next i
                End If
            End If
            Return bReturn

        Catch ex As Exception
            ' On any error the message is shown and the result is False.
            MsgBox(ex.Message)
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Compares against s1 only. Any error gives False without a message.
    ''' </summary>
    Public Function IsInArrayTwocol(ByVal sCand As String, ByRef sArr() As Stc.S2CArr, ByRef bNonCaseSensitive As Boolean) As Boolean
        ' Here any exception is swallowed silently and gives False, while IsInArrayTableField
        ' shows a message box for the same case.
        Try
            Dim bReturn As Boolean = False

            If IsNZ2col(sArr) = True Then
                Dim i As Long
                If bNonCaseSensitive = False Then
                    For i = 0 To UBound(sArr)
                        If sCand = sArr(i).s1 Then
                            bReturn = True

                            Exit For
                        End If
                    Next i
                Else
                    ' LCase$ on both sides means a candidate of "ABC" matches an s1 of "abc" in
                    ' this branch, whatever Option Compare is set to.
                    sCand = LCase$(sCand)
                    For i = 0 To UBound(sArr)
                        If sCand = LCase$(sArr(i).s1) Then
                            bReturn = True

                            Exit For
                        End If
                    Next i
                End If
            End If
            Return bReturn

        Catch ex As Exception
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Compares against s1 only. s2 and s3 are not searched.
    ''' </summary>
    Public Function IsInArray3col(ByVal sCand As String, ByRef sArr() As Stc.S3CArr, ByRef bNonCaseSensitive As Boolean) As Boolean
        ' This function has no Try block, so any exception in the search reaches the caller, while
        ' IsInArrayTwocol would return False.
        Dim bReturn As Boolean = False

        If IsNZ3col(sArr) = True Then
            Dim i As Long
            If bNonCaseSensitive = False Then
                For i = 0 To UBound(sArr)
                    If sCand = sArr(i).s1 Then
                        bReturn = True

                        Exit For
                    End If
                Next i
            Else
                ' sCand is ByVal, so lowering it here leaves the caller's string unchanged, as in
                ' the other searches.
                sCand = LCase$(sCand)
                For i = 0 To UBound(sArr)
                    If sCand = LCase$(sArr(i).s1) Then
                        bReturn = True

                        Exit For
                    End If
                Next i
            End If
        End If
        Return bReturn
    End Function


End Module
