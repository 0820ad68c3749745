Namespace Tools
    ''' <summary>
    ''' The thread the user asked for and the choices made for it on the following pages (tool,
    ''' cutting data, CNC system). One instance travels in the session from page to page.
    ''' </summary>
    Public Class UserThreadDetails

#Region "Enums"
        ''' <summary>
        ''' mm is 0 and inch is 1, so every field of this type reads mm until it is set.
        ''' </summary>
        Public Enum e_Product_mmORinch
            mm
            inch
        End Enum

        ''' <summary>
        ''' Carbide grades, numbered as the grade list's values (IC908KP is value 4 outside family 9).
        ''' </summary>
        Public Enum e_MaterialCarbideGrade
            ''' <summary>
            ''' Numbering starts at 1, so MaterialCarbideGrade on a new instance holds 0, which
            ''' matches no member, until a grade is set; the values must stay aligned with the grade
            ''' list's values.
            ''' </summary>
            IC908KR1 = 1
            IC907 = 2
            IC908 = 3
            IC908KP = 4
            IC928 = 5
            IC997 = 6
        End Enum

        ''' <summary>
        ''' Faults found in the cutting data fields; a check that finds none returns -1.
        ''' </summary>
        Public Enum e_ValidateFields
            ''' <summary>
            ''' Members take 0 to 6 in order, so the -1 of a check that finds no fault never equals
            ''' one of them; inserting a member shifts every later value.
            ''' </summary>
            eEmptyFields
            eNumericFields
            evfPerMinWithOutSpindleSpeedMax
            eMilingMax
            eFzBigger3
            eSpindleSpeed12
            eMaterialGroup
        End Enum
#End Region
#Region "Parameters"
        Private _eProduct_mmORinch As e_Product_mmORinch
        ''' <summary>
        ''' 0 until a family is chosen; as an Integer it cannot hold Nothing.
        ''' </summary>
        Private _iFamilyId As Integer
        Private _strOrderCode As String
        Private _strOrderInsert As String
        Private _strInEx As String
        Private _strThreadProfile As String
        Private _iThreadProfileId As Integer
        ''' <summary>
        ''' TpiInMM divides by this for most profiles, so its meaning depends on _iThreadProfileId.
        ''' </summary>
        Private _dTpi As Double
        Private _strTpiName As String
        Private _dSize As Double
        Private _dDiameter As Double
        Private _dLength As Double
        ''' <summary>
        ''' The mm and inch diameters are separate fields; nothing in this class derives one from
        ''' the other or keeps them in step.
        ''' </summary>
        Private _dThreadOD_mm As Double
        Private _dThreadOD_Inch As Double
        Private _eThreadODRbtn As e_Product_mmORinch
        ''' <summary>
        ''' Same pairing as the diameter: two independent figures plus the unit the user entered.
        ''' </summary>
        Private _dLength_depthOfThread_mm As Double
        Private _dLength_depthOfThread_Inch As Double
        Private _eLength_depthOfThreadRbtn As e_Product_mmORinch
        Private _dChamferW As Double
        Private _dChamferD As Double
        Private _iMachinability As Integer
        ''' <summary>
        ''' Defaults to 0, which no e_MaterialCarbideGrade member carries.
        ''' </summary>
        Private _eMaterialCarbideGrade As e_MaterialCarbideGrade
        Private _iMaterialGruopId As Integer
        Private _strMaterialGruop As String
        Private _strmaterialNo As String
        ''' <summary>
        ''' Speeds are whole numbers, unlike the feed figures held as Double.
        ''' </summary>
        Private _iVc As Integer
        Private _iVcMM As Integer
        Private _dFz As Double
        Private _dFzMM As Double
        Private _iN As Integer
        Private _dVf As Double
        Private _dVfMM As Double
        Private _dCycleTime As Double
        ''' <summary>
        ''' The enum form of the cutting data unit; _strCNC_Post_mmORinch_Data holds a unit as text
        ''' and is set separately.
        ''' </summary>
        Private _eCNC_CuttingData_mmORinch As e_Product_mmORinch
        Private _strCNC_Post_mmORinch_Data As String
        Private _strRadial_passes As String
        Private _strControlName As String
        Private _strCncControlType As String
        Private _strMeasurmentUnit As String
        ''' <summary>
        ''' Text and number forms of the unit are separate fields, each set on its own; the same
        ''' holds for the cutting direction pair below.
        ''' </summary>
        Private _iiMeasurmentUnit As Integer
        Private _strCuttingDirection As String
        Private _iiCuttingDirection As Integer
        ''' <summary>
        ''' An Integer that reads 0 until set.
        ''' </summary>
        Private _iiRLhand As Integer
        Private _struserCNCProgName As String
        Private _strOptionalCNCProgName As String
#End Region
#Region "New"

        ''' <summary>
        ''' Opens New instance of class
        ''' </summary>
        Public Sub New()
        End Sub
#End Region
#Region "Prop"
        ''' <summary>
        ''' The unit of the products the user works in.
        ''' </summary>
        Public Property Product_mmORinch() As e_Product_mmORinch
            Get
                Return _eProduct_mmORinch
            End Get
            Set(ByVal Value As e_Product_mmORinch)
                _eProduct_mmORinch = Value
            End Set
        End Property

        ''' <summary>
        ''' ToolsFamily_Id of the chosen tool family.
        ''' </summary>
        Public Property FamilyId() As Integer
            Get
                Return _iFamilyId
            End Get
            Set(ByVal Value As Integer)
                _iFamilyId = Value
            End Set
        End Property

        ''' <summary>
        ''' Ordering code of the chosen tool or holder.
        ''' </summary>
        Public Property OrderCode() As String
            Get
                Return _strOrderCode
            End Get
            Set(ByVal Value As String)
                ' Holds either a tool's or a holder's code, so which table it belongs to is not
                ' recorded here.
                _strOrderCode = Value
            End Set
        End Property

        ''' <summary>
        ''' Ordering code of the insert chosen for the holder; Nothing until one is chosen.
        ''' </summary>
        Public Property OrderInsert() As String
            Get
                Return _strOrderInsert
            End Get
            Set(ByVal Value As String)
                _strOrderInsert = Value
            End Set
        End Property

        ''' <summary>
        ''' "IN" - Internal; "EX" - External.
        ''' </summary>
        Public Property InEx() As String
            Get
                Return _strInEx
            End Get
            Set(ByVal Value As String)
                _strInEx = Value
            End Set
        End Property

        ''' <summary>
        ''' ThreadProfile_Name of the thread, e.g. "ISO" or "NPT".
        ''' </summary>
        Public Property ThreadProfile() As String
            Get
                Return _strThreadProfile
            End Get
            Set(ByVal Value As String)
                _strThreadProfile = Value
            End Set
        End Property

        ''' <summary>
        ''' ThreadProfile_Id of the thread.
        ''' </summary>
        Public Property ThreadProfileId() As Integer
            Get
                Return _iThreadProfileId
            End Get
            Set(ByVal Value As Integer)
                ' Changing the id changes how TpiInMM reads Tpi and what ParallelConical returns,
                ' so set it together with Tpi.
                _iThreadProfileId = Value
            End Set
        End Property

        ''' <summary>
        ''' Pitch in mm for profiles 1, 10 and 13; threads per inch for the others.
        ''' </summary>
        Public Property Tpi() As Double
            Get
                Return _dTpi
            End Get
            Set(ByVal Value As Double)
                ' Stored as given; TpiInMM decides whether it is a pitch or a thread count from
                ' ThreadProfileId alone.
                _dTpi = Value
            End Set
        End Property

        ''' <summary>
        ''' "pitch" or "tpi": what Tpi holds.
        ''' </summary>
        Public Property TpiName() As String
            Get
                Return _strTpiName
            End Get
            Set(ByVal Value As String)
                ' No member of this class reads it; TpiInMM goes by ThreadProfileId, not by this
                ' text.
                _strTpiName = Value
            End Set
        End Property

        Public Property Size() As Double
            Get
                Return _dSize
            End Get
            Set(ByVal Value As Double)
                _dSize = Value
            End Set
        End Property

        ''' <summary>
        ''' Thread diameter in mm, as searched.
        ''' </summary>
        Public Property Diameter() As Double
            Get
                Return _dDiameter
            End Get
            Set(ByVal Value As Double)
                _dDiameter = Value
            End Set
        End Property

        ''' <summary>
        ''' Thread length in mm, as searched.
        ''' </summary>
        Public Property Length() As Double
            Get
                Return _dLength
            End Get
            Set(ByVal Value As Double)
                _dLength = Value
            End Set
        End Property

        Public Property ThreadOD_mm() As Double
            Get
                Return _dThreadOD_mm
            End Get
            Set(ByVal Value As Double)
                ' Setting the mm diameter leaves ThreadOD_Inch as it was.
                _dThreadOD_mm = Value
            End Set
        End Property

        Public Property ThreadOD_Inch() As Double
            Get
                Return _dThreadOD_Inch
            End Get
            Set(ByVal Value As Double)
                _dThreadOD_Inch = Value
            End Set
        End Property

        ''' <summary>
        ''' The unit the diameter was entered in.
        ''' </summary>
        Public Property ThreadODRbtn() As e_Product_mmORinch
            Get
                Return _eThreadODRbtn
            End Get
            Set(ByVal Value As e_Product_mmORinch)
                ' Records which unit was entered; it converts nothing.
                _eThreadODRbtn = Value
            End Set
        End Property

        Public Property Length_depthOfThread_mm() As Double
            Get
                Return _dLength_depthOfThread_mm
            End Get
            Set(ByVal Value As Double)
                _dLength_depthOfThread_mm = Value
            End Set
        End Property

        Public Property Length_depthOfThread_Inch() As Double
            Get
                Return _dLength_depthOfThread_Inch
            End Get
            Set(ByVal Value As Double)
                ' Setting the inch length leaves Length_depthOfThread_mm as it was.
                _dLength_depthOfThread_Inch = Value
            End Set
        End Property

        ''' <summary>
        ''' The unit the length was entered in.
        ''' </summary>
        Public Property Length_depthOfThreadRbtn() As e_Product_mmORinch
            Get
                Return _eLength_depthOfThreadRbtn
            End Get
            Set(ByVal Value As e_Product_mmORinch)
                _eLength_depthOfThreadRbtn = Value
            End Set
        End Property

        Public Property ChamferW() As Double
            Get
                Return _dChamferW
            End Get
            Set(ByVal Value As Double)
                _dChamferW = Value
            End Set
        End Property

        Public Property ChamferD() As Double
            Get
                Return _dChamferD
            End Get
            Set(ByVal Value As Double)
                _dChamferD = Value
            End Set
        End Property

        Public Property Machinability() As Integer
            Get
                Return _iMachinability
            End Get
            Set(ByVal Value As Integer)
                ' An Integer that reads 0 until set; no range is checked.
                _iMachinability = Value
            End Set
        End Property

        Public Property MaterialCarbideGrade() As e_MaterialCarbideGrade
            Get
                Return _eMaterialCarbideGrade
            End Get
            Set(ByVal Value As e_MaterialCarbideGrade)
                _eMaterialCarbideGrade = Value
            End Set
        End Property

        Public Property MaterialGruopId() As Integer
            Get
                Return _iMaterialGruopId
            End Get
            Set(ByVal Value As Integer)
                ' The id and the name of the material group are separate fields, set
                ' independently.
                _iMaterialGruopId = Value
            End Set
        End Property

        Public Property MaterialGruop() As String
            Get
                Return _strMaterialGruop
            End Get
            Set(ByVal Value As String)
                _strMaterialGruop = Value
            End Set
        End Property

        Public Property materialNo() As String
            Get
                Return _strmaterialNo
            End Get
            Set(ByVal Value As String)
                _strmaterialNo = Value
            End Set
        End Property

        ''' <summary>
        ''' Cutting speed in the unit of CNC_CuttingData_mmORinch.
        ''' </summary>
        Public Property Vc() As Integer
            Get
                Return _iVc
            End Get
            Set(ByVal Value As Integer)
                _iVc = Value
            End Set
        End Property

        ''' <summary>
        ''' Cutting speed in m/min.
        ''' </summary>
        Public Property VcMM() As Integer
            Get
                ' Kept alongside Vc; nothing in this class derives one from the other.
                Return _iVcMM
            End Get
            Set(ByVal Value As Integer)
                _iVcMM = Value
            End Set
        End Property

        Public Property Fz() As Double
            Get
                Return _dFz
            End Get
            Set(ByVal Value As Double)
                _dFz = Value
            End Set
        End Property

        Public Property FzMM() As Double
            Get
                Return _dFzMM
            End Get
            Set(ByVal Value As Double)
                ' Same pairing as Vc and VcMM: the two feed figures are set independently.
                _dFzMM = Value
            End Set
        End Property

        ''' <summary>
        ''' Spindle speed (RPM).
        ''' </summary>
        Public Property N() As Integer
            Get
                Return _iN
            End Get
            Set(ByVal Value As Integer)
                ' Whole revolutions per minute, as an Integer.
                _iN = Value
            End Set
        End Property

        Public Property Vf() As Double
            Get
                Return _dVf
            End Get
            Set(ByVal Value As Double)
                _dVf = Value
            End Set
        End Property

        Public Property VfMM() As Double
            Get
                Return _dVfMM
            End Get
            Set(ByVal Value As Double)
                ' Same pairing again for the feed rate; the two are not linked here.
                _dVfMM = Value
            End Set
        End Property

        Public Property CycleTime() As Double
            Get
                Return _dCycleTime
            End Get
            Set(ByVal Value As Double)
                _dCycleTime = Value
            End Set
        End Property

        Public Property CNC_CuttingData_mmORinch() As e_Product_mmORinch
            Get
                Return _eCNC_CuttingData_mmORinch
            End Get
            Set(ByVal Value As e_Product_mmORinch)
                ' Defaults to mm until set, so an instance that is never given a unit reports its
                ' cutting data as metric.
                _eCNC_CuttingData_mmORinch = Value
            End Set
        End Property

        ''' <summary>
        ''' "mm" or "inch".
        ''' </summary>
        Public Property CNC_Post_mmORinch_Data() As String
            Get
                Return _strCNC_Post_mmORinch_Data
            End Get
            Set(ByVal Value As String)
                ' Text form of a unit, independent of CNC_CuttingData_mmORinch.
                _strCNC_Post_mmORinch_Data = Value
            End Set
        End Property

        Public Property Radial_passes() As String
            Get
                Return _strRadial_passes
            End Get
            Set(ByVal Value As String)
                ' Held as text rather than as a number.
                _strRadial_passes = Value
            End Set
        End Property

        Public Property ControlName() As String
            Get
                Return _strControlName
            End Get
            Set(ByVal Value As String)
                _strControlName = Value
            End Set
        End Property

        Public Property CncControlType() As String
            Get
                Return _strCncControlType
            End Get
            Set(ByVal Value As String)
                _strCncControlType = Value
            End Set
        End Property

        Public Property MeasurmentUnit() As String
            Get
                Return _strMeasurmentUnit
            End Get
            Set(ByVal Value As String)
                _strMeasurmentUnit = Value
            End Set
        End Property

        Public Property iMeasurmentUnit() As Integer
            Get
                Return _iiMeasurmentUnit
            End Get
            Set(ByVal Value As Integer)
                ' Set separately from MeasurmentUnit; nothing here checks that the two agree.
                _iiMeasurmentUnit = Value
            End Set
        End Property

        Public Property CuttingDirection() As String
            Get
                Return _strCuttingDirection
            End Get
            Set(ByVal Value As String)
                _strCuttingDirection = Value
            End Set
        End Property

        Public Property iCuttingDirection() As Integer
            Get
                Return _iiCuttingDirection
            End Get
            Set(ByVal Value As Integer)
                ' Set separately from CuttingDirection, as with the measurement unit pair.
                _iiCuttingDirection = Value
            End Set
        End Property

        Public Property iRLhand() As Integer
            Get
                Return _iiRLhand
            End Get
            Set(ByVal Value As Integer)
                _iiRLhand = Value
            End Set
        End Property

        Public Property userCNCProgName() As String
            Get
                Return _struserCNCProgName
            End Get
            Set(ByVal Value As String)
                ' Nothing until set, like the other String fields.
                _struserCNCProgName = Value
            End Set
        End Property

        Public Property OptionalCNCProgName() As String
            Get
                Return _strOptionalCNCProgName
            End Get
            Set(ByVal Value As String)
                _strOptionalCNCProgName = Value
            End Set
        End Property

        ''' <summary>
        ''' The pitch in mm: Tpi itself for the profiles given in pitch (1, 10 and 13), otherwise
        ''' 25.4 / Tpi. For example 16 TPI gives 1.5875.
        ''' </summary>
        Public ReadOnly Property TpiInMM() As Double
            Get
                ' The choice goes by profile id, so an id left at 0 falls through to the division
                ' below.
                Select Case _iThreadProfileId
                    Case 1, 10, 13
                        ' For example profile 1 with Tpi 1.5 returns 1.5 mm unchanged.
                        Return _dTpi
                End Select
                ' Double division: Tpi 20 gives 25.4 / 20 = 1.27 mm, and a Tpi of 0 gives positive
                ' infinity rather than an exception.
                Return 25.4 / _dTpi
            End Get
        End Property

        ''' <summary>
        ''' "CON" for the tapered profiles (4 BSPT, 5 NPT, 6 NPTF), otherwise "PAR": the THREAD
        ''' column of the FANUC program table.
        ''' </summary>
        Public ReadOnly Property ParallelConical() As String
            Get
                ' Decided by id alone; the ThreadProfile name is not consulted, and an unset id of
                ' 0 gives "PAR".
                Select Case _iThreadProfileId
                    Case 4, 5, 6
                        Return "CON"
                End Select
                ' Every other id, including ids not yet in the table, counts as parallel.
                Return "PAR"
            End Get
        End Property
#End Region

    End Class

End Namespace
