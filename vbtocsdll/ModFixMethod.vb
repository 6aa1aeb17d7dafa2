Option Strict On
Option Explicit On

Public Module ModFixMethod

#Region " Members "

    Public Enum FixMethod
        Undefined = 1

        'NOTE:  The CS numbers below are unique to this enumeration,
        'corresponding only to the code values for errors with
        'the CS prefix.

        '----  Fix Methods -------------------------------------------

        CS0011_Add_Missing_Assembly = 1100
        CS0012_Add_Missing_Assembly = 1200
        CS0019_ToString_1 = 1900
        CS0019_ToString_2
        CS0019_ToString_3
        CS0019_Method_Group_Left
        CS0019_Method_Group_Right
        CS0019_Force_Logical
        CS0019_Bool_Literal_Numeric_Left
        CS0019_Bool_Literal_Numeric_Right
        CS0019_Logical_And_To_Bitwise
        CS0019_Logical_Or_To_Bitwise_1
        CS0019_Logical_Or_To_Bitwise_2
        CS0019_Bitwise_And_Or_1
        CS0019_Bitwise_And_Or_2
        CS0019_MsgBox
        CS0019_System_Drawing_Point
        CS0019_String_To_Int
        CS0019_And_Int_To_String
        CS0019_String_Compare_Less
        CS0019_String_Compare_Greater
        CS0019_String_Compare_Equal
        CS0019_String_Compare_Less_Equal
        CS0019_String_Compare_Greater_Equal
        CS0019_Decimal_Float
        CS0019_Float_Decimal
        CS0019_Decimal_Double
        CS0019_Double_Decimal
        CS0019_Char_Array_Char
        CS0019_Convert_To_Right_Type
        CS0019_Convert_To_Left_Type
        CS0019_Case_Line_Addition
        CS0019_Well_Known_Method_Group1
        CS0019_Well_Known_Method_Group2
        CS0019_Well_Known_Method_Group3
        ''' <summary>
        ''' CS0019_String_Null is 1933, the last of 34 members counted up from 1900, well below the
        ''' CS0021 base of 2100.
        ''' </summary>
        CS0019_String_Null

        CS0021_Cast_To_Object_Array = 2100
        ''' <summary>
        ''' The explicit 2101 equals what implicit numbering would give after 2100, so it changes
        ''' nothing now, but a member inserted above this line would also take 2101 and the compiler
        ''' would accept the duplicate.
        ''' </summary>
        CS0021_Element_At = 2101
        CS0021_Get_Value
        CS0021_Replace_Brackets_With_Parens
        CS0021_Replace_Brackets_With_Parens_Old_Way
        CS0021_Element_At_1


        CS0029_Equals = 2900
        CS0029_NewTypeName
        CS0029_AfterEquals
        CS0029_Case
        CS0029_General

        CS0100_Rename_Parameter = 10000

        CS0103_Replace_Parens_With_Brackets = 10300
        CS0103_Else
        CS0103_Def_Being_Fixed
        CS0103_ForEach_Renamed
        CS0103_Renamed_In_CS0128
        CS0103_Well_Known_Cases
        CS0103_Deleted_Import_Names
        CS0103_Deleted_Import_Names_Less_Restrictive
        CS0103_Change_Case_First_Letter
        CS0103_VB_Identifier_As_Available
        CS0103_Remove_Underscore_From_Property_Name
        CS0103_Remove_GroupByVar
        CS0103_Define_For_Var
        CS0103_Remove_Renamed
        ''' <summary>
        ''' CS103_For_Var and CS103_ModuleName keep counting inside the 10300 block, taking 10314
        ''' and 10315.
        ''' </summary>
        CS103_For_Var
        CS103_ModuleName

        ''' <summary>
        ''' The CS0120 block at 12000 is declared before CS0117 at 11700; source order and numeric
        ''' order differ here without effect, since every block has its own explicit base.
        ''' </summary>
        CS0120_Remove_Term = 12000
        CS0120_Add_Static
        CS0120_Add_Static_To_Event

        CS0117_Remove_Default_Property_Name = 11700
        CS0117_Replace_Parens_With_Brackets
        CS0117_Well_Known_Case
        CS0117_Bad_Case
        CS0117_Incorrect_Module_Prefix
        CS0117_Name_Rename
        CS0117_Well_Known_Object_Method
        CS0117_Late_Binding
        CS0117_Duplicate_Type

        CS0118_Special_Case = 11800
        CS0118_Change_Case_1
        CS0118_Change_Case_2
        CS0118_Class_Where_Variable_Was_Expected
        CS0118_Field_Where_Class_Was_Expected
        CS0118_Property_Where_Method_Was_Expected_1
        CS0118_Property_Where_Method_Was_Expected_2
        CS0118_Property_Where_Method_Was_Expected_3
        CS0118_Property_Where_Method_Was_Expected_4
        CS0118_Namespace_Where_Type_Was_Expected
        CS0118_Namespace_Where_Variable_Was_Expected

        CS0122_Change_Protection_Level = 12200
        CS0122_Initialize_Component
        CS0122_Change_Case
        CS0122_Name_From_Definition
        CS0122_Already_Changed

        CS0149_Fix1 = 14900
        CS0149_Fix2
        CS0149_Fix3
        CS0149_Fix4
        CS0149_EndingParensToBrackets

        CS0176_ErrorMsgType = 17600
        CS0176_MatchingTerm

        CS0201_CS0117 = 20100
        CS0201_ReplaceBrackets
        CS0201_Equals
        CS0201_AddParens


        CS0234_My_Resources = 23400
        CS0234_My_Settings_1
        CS0234_My_Settings_2
        CS0234_My_Settings_3
        CS0234_My_Settings_4
        CS0234_Well_Known_Identifier
        CS0234_Remove_Term
        CS0234_Original_VB_Term
        CS0234_Remove_Class_Name
        CS0234_Remove_First_Term
        CS0234_VB_Compatibility_Support
        CS0234_Complete_Ident_From_Definitions


        CS0246_Remove_At_Sign = 24600
        CS0246_Terms_Def_Being_Fixed
        CS0246_Comment_Out_Using_Statement
        CS0246_Use_VB_Casing
        CS0246_MyBase
        CS0246_Comment_Out_Using_Statement2
        CS0246_Import_Alias
        CS0246_Comment_Out_Using_Statement3
        CS0246_Comment_Out_Using_Statement4
        CS0246_Fix_Using_Statement
        CS0246_Well_Known_Case
        CS0246_Comment_Out_Using_Statement5
        CS0246_Change_Case_First_Letter
        CS0246_Value
        CS0246_Deleted_Import_Names
        CS0246_Console
        CS0246_Event_Handler
        CS0246_Office_Interop
        CS0246_Use_Full_Type_From_CS1503
        CS0246_Navigation
        CS0246_Fix_CS0122_Case
        ''' <summary>
        ''' CS0246_Type_Name_Fixed_Current_Compile ends this block at 24621 after 22 members.
        ''' </summary>
        CS0246_Type_Name_Fixed_Current_Compile

        CS0266_Cast = 26600
        CS0266_Value

        CS0619_Obsolete_DevExpress = 61900

        CS0815_Method_Group = 81500
        CS0815_Method_Group_Count
        CS0815_Linq
        CS0815_Linq_Count
        CS0815_Undo_Parens

        CS1061_Well_Known_Object_Method = 106100
        CS1061_VBCasing
        CS1061_ToCharArray

        CS1503_String_to_Char = 150300
        CS1503_Added_Out
        CS1503_Temp_Var_For_Out
        CS1503_Null_To_Ref_Type
        CS1503_Added_Ref
        CS1503_Temp_Var_For_Ref
        CS1503_Method_Group
        CS1503_General_Type_Conversion

        CS1545_Value = 154500
        CS1545_Pos_0
        CS1545_PPos_Minus_1
        CS1545_Getter
        CS1545_Setter

        ''' <summary>
        ''' The CS1546 base lies exactly 100 above CS1545, whose five members use 154500 to 154504,
        ''' so the CS1545 block can grow by 95 more members before its implicit values collide with
        ''' CS1546_No_Args.
        ''' </summary>
        CS1546_No_Args = 154600
        CS1546_Last_Period
        CS1546_Prevent_Infinite_Loop
        CS1546_No_Period
        CS1546_FlexMaskEditBox

        CS1620_Ref_To_Out = 162000
        CS1620_Add_Ref_Or_Out
        CS1620_Create_Temp_Var

        CS1660_Remove_Lambda_Var = 166000
        CS1660_DataTable
        CS1660_Cast_To_Action

        ''' <summary>
        ''' CS1621 at 162100 sits 100 above CS1620 at 162000 even though it is declared after the
        ''' CS1660 block at 166000.
        ''' </summary>
        CS1621_Yield_In_Lambda = 162100

        CS1626_Yield_In_Try_Block = 162600

        CS1736_DateConstant = 173600

        ''' <summary>
        ''' Late_Binding at 900000 lies outside the error-number scheme and above every CS block,
        ''' the highest of which is CS1736_DateConstant at 173600.
        ''' </summary>
        Late_Binding = 900000

    End Enum

#End Region

End Module
