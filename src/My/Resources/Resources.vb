' Exposes the program's embedded images, icons and one text as typed, read-only members of a
' module, so callers write a property name instead of a key string. Every getter passes its own
' literal key, together with the culture held in Culture, to one shared ResourceManager, which the
' ResourceManager property creates on first use and then keeps. The type each caller receives is
' fixed by the getter's cast: most getters return Bitmap, three return Icon, and one returns a
' String through GetString. A culture assigned to Culture applies to lookups made after the
' assignment; objects already handed out are not replaced, because the module keeps no reference
' to them.
Namespace My.Resources

    ''' <summary>
    ''' The program's images and texts, read from My/Resources/Resources.resx. The properties of the
    ''' first images are in Resources.Designer.vb.
    ''' </summary>
    Partial Friend Module Resources

        ''' <summary>
        ''' Stays Nothing until the ResourceManager property is first read, and is assigned only
        ''' there, so every getter in this module looks up through the same manager instance once it
        ''' exists.
        ''' </summary>
        Private resourceMan As Global.System.Resources.ResourceManager

        ''' <summary>
        ''' Builds the manager lazily. The first read finds resourceMan empty and creates it, and
        ''' each later read returns the stored instance, so the cost of locating the resources is
        ''' paid once. The getters never touch resourceMan directly, which keeps the creation step
        ''' in this one place.
        ''' </summary>
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                ' The base name must equal the manifest name under which the compiled .resources
                ' data is embedded in the assembly holding this module; if the two differ, the
                ' first GetObject or GetString call throws MissingManifestResourceException
                ' instead of returning Nothing. Satellite assemblies for other cultures are found
                ' relative to this same assembly.
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("CodeBase.My.Resources.Resources", GetType(Resources).Assembly)
                ' Because the stored manager is returned as is, the base name and assembly fixed
                ' on the first read stay in force for every later lookup, whichever getter
                ' triggered the creation.
                Return resourceMan
            End Get
        End Property

        ''' <summary>
        ''' Supplies the culture argument that every getter passes to the manager. While it holds
        ''' Nothing, the manager uses the current thread's CurrentUICulture for each lookup; once a
        ''' culture is assigned, that culture is used instead for every property of this module
        ''' until it is changed again.
        ''' </summary>
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                ' Returns the field itself, so the CultureInfo read back is the one last assigned,
                ' or Nothing when no specific culture has been chosen.
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                ' After assigning a specific culture such as fr-CA, a lookup tries fr-CA, then its
                ' parent fr, then the neutral resources embedded in this assembly, so an entry
                ' missing from a satellite still resolves. Images already returned to callers keep
                ' whatever culture they were loaded under.
                resourceCulture = value
            End Set
        End Property

        ''' <summary>
        ''' The key literal in the getter must match the resx entry exactly, case included; nothing
        ''' in this module sets IgnoreCase on the manager, so a key differing only in capitals is
        ''' treated as a different, missing entry.
        ''' </summary>
        Friend ReadOnly Property aft16_AnalysisSetup_Defined() As System.Drawing.Bitmap
            Get
                ' GetObject returns Nothing for a key it cannot find in any culture, and CType
                ' passes Nothing through unchanged, so the caller receives Nothing rather than an
                ' exception; an entry of another type stored under this key, such as an Icon,
                ' makes the cast throw InvalidCastException instead.
                Return CType(ResourceManager.GetObject("aft16_AnalysisSetup_Defined", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property aft16_AnalysisSetup_Undefined() As System.Drawing.Bitmap
            Get
                ' Separate key from the Defined and UserDefined getters around it: each is looked
                ' up on its own, so one entry being absent makes only its own getter return
                ' Nothing.
                Return CType(ResourceManager.GetObject("aft16_AnalysisSetup_Undefined", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property aft16_AnalysisSetup_UserDefined() As System.Drawing.Bitmap
            Get
                ' Shares the prefix aft16_AnalysisSetup_ with the two getters above, but lookup
                ' compares the whole key, so the common start has no effect on which entry comes
                ' back.
                Return CType(ResourceManager.GetObject("aft16_AnalysisSetup_UserDefined", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' The four aft16_animation getters each perform a fresh lookup on every read; the module
        ''' stores no result, so a caller that redraws the same image often can keep the returned
        ''' object rather than reading the property again.
        ''' </summary>
        Friend ReadOnly Property aft16_animationPause() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_animationPause", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property aft16_animationPlay() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_animationPlay", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property aft16_animationRecord() As System.Drawing.Bitmap
            Get
                ' The module neither keeps nor disposes the Bitmap it returns; whoever receives it
                ' decides how long it lives.
                Return CType(ResourceManager.GetObject("aft16_animationRecord", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property aft16_animationStop() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_animationStop", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' aft16_chart_curve and aft16_chart_curve_edit are distinct keys, and the shorter one
        ''' being a prefix of the longer changes nothing, since the manager matches complete names
        ''' only.
        ''' </summary>
        Friend ReadOnly Property aft16_chart_curve() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_chart_curve", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property aft16_chart_curve_edit() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_chart_curve_edit", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' aft16_check and aft16_Check_Blue below differ in the case of the letter C as well as in
        ''' the suffix; both spellings are part of their keys and must stay as written.
        ''' </summary>
        Friend ReadOnly Property aft16_check() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_check", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' Capital C here, lower-case c in aft16_check above: with case-sensitive matching,
        ''' normalising either spelling without changing the resx entry would make that getter
        ''' return Nothing.
        ''' </summary>
        Friend ReadOnly Property aft16_Check_Blue() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_Check_Blue", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property aft16_close() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_close", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' The four aft16_control getters have the same shape and go through the one shared
        ''' manager, so a change to the base name given when the manager is created affects all of
        ''' them at once.
        ''' </summary>
        Friend ReadOnly Property aft16_control_back_blue() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_control_back_blue", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property aft16_control_end_blue() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_control_end_blue", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property aft16_control_play_blue() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_control_play_blue", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property aft16_control_start_blue() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_control_start_blue", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' Capitalised Copy in this key, unlike the lower-case words in most aft16 keys; the
        ''' capital is part of the lookup text.
        ''' </summary>
        Friend ReadOnly Property aft16_Copy() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_Copy", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property aft16_database_copy() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_database_copy", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' The trailing 2 in aft16_database_edit2 belongs to the key; there is no numbered series
        ''' behind it here, only this one literal string.
        ''' </summary>
        Friend ReadOnly Property aft16_database_edit2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_database_edit2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' Database and New are capitalised and followed by the digit 1 in this key, while the
        ''' neighbouring keys use lower-case database; each getter must reproduce its own entry's
        ''' spelling character for character.
        ''' </summary>
        Friend ReadOnly Property aft16_Database_New1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_Database_New1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' The trailing _2 is part of the key text; renvevia16_db_cancel_2 further down is a
        ''' separate entry with its own key and is not reached through this getter.
        ''' </summary>
        Friend ReadOnly Property aft16_db_cancel_2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_db_cancel_2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property aft16_Delete() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_Delete", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property aft16_EnvironmentalProperties() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_EnvironmentalProperties", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' aft16_Eraser and aft16_Eraser_2 below are two independent entries; the suffix does not
        ''' select a variant of one image, it names a second key.
        ''' </summary>
        Friend ReadOnly Property aft16_Eraser() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_Eraser", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property aft16_Eraser_2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_Eraser_2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' Upper-case AFT16 prefix, unlike most aft16 neighbours; because matching is
        ''' case-sensitive, lowering the prefix here without doing the same in the resx would make
        ''' the getter return Nothing.
        ''' </summary>
        Friend ReadOnly Property AFT16_Fisheye() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("AFT16_Fisheye", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' Same upper-case AFT16 prefix as the getter above; the two keys differ only by the
        ''' Checked suffix and are looked up separately.
        ''' </summary>
        Friend ReadOnly Property AFT16_FisheyeChecked() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("AFT16_FisheyeChecked", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' The three aft16_Flag getters differ only in their key strings. Renaming a property
        ''' leaves its lookup working as long as the string stays, whereas editing only the string
        ''' breaks the lookup.
        ''' </summary>
        Friend ReadOnly Property aft16_Flag_Blue() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_Flag_Blue", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property aft16_Flag_Green() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_Flag_Green", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property aft16_Flag_Yellow() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_Flag_Yellow", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' Upper-case AFT16 prefix again; this key must be kept in that case to match its entry.
        ''' </summary>
        Friend ReadOnly Property AFT16_Graph_ShowData() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("AFT16_Graph_ShowData", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property aft16_hand() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_hand", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' aft16_hand and aft16_handclosed are separate keys; the longer name is not derived from
        ''' the shorter one at run time.
        ''' </summary>
        Friend ReadOnly Property aft16_handclosed() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_handclosed", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property aft16_Help() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_Help", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' Underscore-separated words with capitals, as in the entry; any change to spacing or case
        ''' in the key turns the result into Nothing.
        ''' </summary>
        Friend ReadOnly Property aft16_Import_Excel() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_Import_Excel", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property aft16_Move() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_Move", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' aft16_Move and aft16_MoveEmpty are separate entries; nothing here chooses between them,
        ''' so the caller picks the property it needs.
        ''' </summary>
        Friend ReadOnly Property aft16_MoveEmpty() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_MoveEmpty", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property aft16_Object_Align() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_Object_Align", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property aft16_object_rotate_right() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_object_rotate_right", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' Read-only like every property in this module: to change the image, the resx entry must
        ''' change, since there is no setter through which code could replace it.
        ''' </summary>
        Friend ReadOnly Property aft16_Paste() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_Paste", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property aft16_Print() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_Print", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' Each read passes resourceCulture, so if a satellite assembly supplies a culture-specific
        ''' version of this image, the current Culture decides which version is returned.
        ''' </summary>
        Friend ReadOnly Property aft16_Ruler() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_Ruler", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property aft16_showAll() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_showAll", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' aft16_showAll and aft16_showSelected above are separate lookups with a shared prefix;
        ''' lookup by complete key keeps them apart.
        ''' </summary>
        Friend ReadOnly Property aft16_showSelected() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_showSelected", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property aft16_Table_Draw() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_Table_Draw", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property aft16_target() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_target", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property aft16_Undo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_Undo", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property aft16_View_Fit_To_Window() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_View_Fit_To_Window", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' Two keys beginning aft16_warning_yellow differ only in their last word; a slip in that
        ''' word makes the getter return Nothing rather than the other image.
        ''' </summary>
        Friend ReadOnly Property aft16_warning_yellowOctagon() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_warning_yellowOctagon", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property aft16_warning_yellowTriangle() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_warning_yellowTriangle", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property aft16_wave_config() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_wave_config", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' Last of the aft16 getters; like the rest, it goes through the manager created on the
        ''' first property read of the run, whichever property that was.
        ''' </summary>
        Friend ReadOnly Property aft16_Zoom() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aft16_Zoom", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' A single-word key with a capital first letter; the property name and the key are
        ''' identical, which is the pattern every getter here follows.
        ''' </summary>
        Friend ReadOnly Property Beaker() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Beaker", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' The double underscore before blue is part of the key and must be kept exactly; lookup
        ''' compares the literal string, not a normalised form.
        ''' </summary>
        Friend ReadOnly Property Centrifugal_60x60__blue() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Centrifugal_60x60__blue", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' chevrondown and chevronup below are written entirely in lower case, and their keys must
        ''' stay that way to match.
        ''' </summary>
        Friend ReadOnly Property chevrondown() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("chevrondown", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property chevronup() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("chevronup", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' Upper-case COSTDB prefix; the key is matched case-sensitively like all the others.
        ''' </summary>
        Friend ReadOnly Property COSTDB_JunctionType() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("COSTDB_JunctionType", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' Casts to Icon, not Bitmap: the resx entry under this key must hold an Icon, or the cast
        ''' throws InvalidCastException. A caller that needs a Bitmap from it has to convert it, for
        ''' example with Icon.ToBitmap.
        ''' </summary>
        Friend ReadOnly Property COSTDB_Pipe() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("COSTDB_Pipe", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        ''' <summary>
        ''' Returns a Bitmap, while COSTDB_Pipe above returns an Icon; the declared type of each
        ''' property has to agree with what its entry holds.
        ''' </summary>
        Friend ReadOnly Property CurveGraph_16x16_blue() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CurveGraph_16x16_blue", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property DesignAlertBlack() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DesignAlertBlack", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' DesignAlertBlack and DesignAlertBlack_16 are separate entries; the suffix is part of the
        ''' key and selects no size at run time.
        ''' </summary>
        Friend ReadOnly Property DesignAlertBlack_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DesignAlertBlack_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property DesignAlertRed() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DesignAlertRed", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' DesignAlertRed and DesignAlertRedMulti are distinct keys; the manager never returns one
        ''' in place of the other when one is missing.
        ''' </summary>
        Friend ReadOnly Property DesignAlertRedMulti() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DesignAlertRedMulti", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Fan_Blade_5() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Fan_Blade_5", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' The four FiniteClosed getters that follow name each key in full; no part of it is
        ''' assembled from options at run time, so each combination needs its own property.
        ''' </summary>
        Friend ReadOnly Property FiniteClosed_LiquidLevelFromDatum_PipeDepth() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FiniteClosed_LiquidLevelFromDatum_PipeDepth", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property FiniteClosed_LiquidLevelFromDatum_PipeElevation() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FiniteClosed_LiquidLevelFromDatum_PipeElevation", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property FiniteClosed_LiquidLevelFromTankBottom_PipeDepth() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FiniteClosed_LiquidLevelFromTankBottom_PipeDepth", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property FiniteClosed_LiquidLevelFromTankBottom_PipeElevation() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FiniteClosed_LiquidLevelFromTankBottom_PipeElevation", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' FiniteClosed_VariableArea and FiniteOpen_VariableArea further down differ only in their
        ''' first word and are looked up independently.
        ''' </summary>
        Friend ReadOnly Property FiniteClosed_VariableArea() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FiniteClosed_VariableArea", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property FiniteOpen_LiquidLevelFromDatum_PipeDepth() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FiniteOpen_LiquidLevelFromDatum_PipeDepth", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property FiniteOpen_LiquidLevelFromDatum_PipeElevation() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FiniteOpen_LiquidLevelFromDatum_PipeElevation", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' This key has an underscore between Pipe and Depth that the matching FiniteClosed and
        ''' FiniteOpen keys lack; the underscore must stay, since the manager compares the exact
        ''' text.
        ''' </summary>
        Friend ReadOnly Property FiniteOpen_LiquidLevelFromTankBottom_Pipe_Depth() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FiniteOpen_LiquidLevelFromTankBottom_Pipe_Depth", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property FiniteOpen_LiquidLevelFromTankBottom_PipeElevation() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FiniteOpen_LiquidLevelFromTankBottom_PipeElevation", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property FiniteOpen_VariableArea() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FiniteOpen_VariableArea", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' Reads text, not an image, through GetString: a missing key returns Nothing, and an entry
        ''' that is not a string makes GetString throw InvalidOperationException. The text follows
        ''' Culture the same way the images do, so a satellite assembly can supply a translated
        ''' version.
        ''' </summary>
        Friend ReadOnly Property FluidUI_Text_Fluid_Mixture_Descriptor() As String
            Get
                ' No cast is needed here because GetString already returns String; this is the
                ' only getter in the module that does not go through GetObject.
                Return ResourceManager.GetString("FluidUI_Text_Fluid_Mixture_Descriptor", resourceCulture)
            End Get
        End Property
        ''' <summary>
        ''' The three GasAccumulatorHorizontalArrow getters share a prefix and differ only in the
        ''' final word; each is a separate lookup.
        ''' </summary>
        Friend ReadOnly Property GasAccumulatorHorizontalArrow_HighlightHorizontal() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GasAccumulatorHorizontalArrow_HighlightHorizontal", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property GasAccumulatorHorizontalArrow_HighlightOutline() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GasAccumulatorHorizontalArrow_HighlightOutline", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property GasAccumulatorHorizontalArrow_HighlightVertical() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GasAccumulatorHorizontalArrow_HighlightVertical", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' GasAccumulatorHorizontal, GasAccumulatorVariable and GasAccumulatorVertical keys each
        ''' have their own ConnectorPipe entry; nothing here maps one orientation onto another.
        ''' </summary>
        Friend ReadOnly Property GasAccumulatorHorizontalConnectorPipe() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GasAccumulatorHorizontalConnectorPipe", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property GasAccumulatorHorizontalTank() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GasAccumulatorHorizontalTank", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property GasAccumulatorSimpleTank() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GasAccumulatorSimpleTank", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property GasAccumulatorVariableConnectorPipe() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GasAccumulatorVariableConnectorPipe", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property GasAccumulatorVariableTank() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GasAccumulatorVariableTank", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property GasAccumulatorVerticalArrow_HighlightHorizontal() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GasAccumulatorVerticalArrow_HighlightHorizontal", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property GasAccumulatorVerticalArrow_HighlightOutline() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GasAccumulatorVerticalArrow_HighlightOutline", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property GasAccumulatorVerticalArrow_HighlightVertical() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GasAccumulatorVerticalArrow_HighlightVertical", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' GasAccumulatorVerticalArrows, with a plural, is a separate key from the three
        ''' GasAccumulatorVerticalArrow_ keys above it.
        ''' </summary>
        Friend ReadOnly Property GasAccumulatorVerticalArrows() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GasAccumulatorVerticalArrows", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property GasAccumulatorVerticalConnectorPipe() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GasAccumulatorVerticalConnectorPipe", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Gears_Meshed_Gold() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Gears_Meshed_Gold", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property HeatMap() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HeatMap", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' The two InfiniteTank keys follow the same LiquidLevelFromDatum pattern as the finite
        ''' ones but are looked up on their own; sharing words in a key shares nothing at run time.
        ''' </summary>
        Friend ReadOnly Property InfiniteTank_LiquidLevelFromDatum_PipeDepth() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("InfiniteTank_LiquidLevelFromDatum_PipeDepth", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property InfiniteTank_LiquidLevelFromDatum_PipeElevation() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("InfiniteTank_LiquidLevelFromDatum_PipeElevation", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' Interstage_Bleed keys mix capitalised and lower-case words, such as Back and back; each
        ''' getter must keep its entry's exact spelling.
        ''' </summary>
        Friend ReadOnly Property Interstage_Bleed_120x90_Overlay() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Interstage_Bleed_120x90_Overlay", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Interstage_Bleed_60x60_Back_Blue() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Interstage_Bleed_60x60_Back_Blue", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' Lower-case back here and capitalised Back in Interstage_Bleed_60x60_Back_Blue above:
        ''' with case-sensitive lookup these are two different keys.
        ''' </summary>
        Friend ReadOnly Property Interstage_Bleed_60x60_back_Transparent() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Interstage_Bleed_60x60_back_Transparent", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Interstage_Bleed_60x60_Front_Blue() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Interstage_Bleed_60x60_Front_Blue", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Interstage_Bleed_60x60_Front_Transparent() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Interstage_Bleed_60x60_Front_Transparent", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' The digits after the underscore are part of the key and select nothing at run time; this
        ''' getter always asks for exactly this one entry.
        ''' </summary>
        Friend ReadOnly Property Junction_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Junction_32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' The oc getters that follow use a lower-case prefix; they resolve through the same
        ''' manager and culture as every other property.
        ''' </summary>
        Friend ReadOnly Property ocForces16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ocForces16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ocHEX() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ocHEX", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' ocHEX and ocHEXTrans are separate keys; an entry being absent makes only its own getter
        ''' return Nothing.
        ''' </summary>
        Friend ReadOnly Property ocHEXTrans() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ocHEXTrans", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ocJctOutput() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ocJctOutput", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ocJctTrans() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ocJctTrans", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ocPipeHT() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ocPipeHT", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ocPipeOutput() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ocPipeOutput", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ocPipeTrans() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ocPipeTrans", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ocPumps() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ocPumps", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ocPumpTrans() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ocPumpTrans", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ocReservoirs() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ocReservoirs", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ocReservoirTrans() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ocReservoirTrans", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ocSlurryOutput() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ocSlurryOutput", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ocSlurryTrans() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ocSlurryTrans", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ocValves() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ocValves", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ocValveTrans() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ocValveTrans", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' The OptSumry getters pass fixed keys, so each is a lookup of one named entry with no
        ''' dependence on the state of the program.
        ''' </summary>
        Friend ReadOnly Property OptSumry_Junction() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("OptSumry_Junction", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property OptSumry_LinkedPipes() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("OptSumry_LinkedPipes", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property OptSumry_Pipe() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("OptSumry_Pipe", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Pipe_Slope_Angle() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Pipe_Slope_Angle", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' Lower-case pipe with a capital B at the end: both the case and the trailing letter
        ''' belong to the key.
        ''' </summary>
        Friend ReadOnly Property pipe_vertical_B() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pipe_vertical_B", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' First of the long run of pmpfrm getters; each passes its own fixed key and returns an
        ''' independent result, so callers combining several of these images do the drawing
        ''' themselves.
        ''' </summary>
        Friend ReadOnly Property pmpfrm_animStart() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_animStart", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_animStop() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_animStop", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_diagram_impellerFull() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagram_impellerFull", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_diagram_impellerTrim() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagram_impellerTrim", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_diagram_impellerTrimDash() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagram_impellerTrimDash", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_diagram_ValveDash() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagram_ValveDash", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' The underscore and digits at the end of this key are literal text of the key and are not
        ''' read as a size by anything in this module.
        ''' </summary>
        Friend ReadOnly Property pmpfrm_diagramBlank_306x123() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagramBlank_306x123", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_diagramImpellerCover() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagramImpellerCover", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_diagramPump() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagramPump", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_diagramPumpCover() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagramPumpCover", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' pmpfrm_diagramRef and pmpfrm_diagramRefActive are separate entries, as are the other
        ''' Active pairs below; switching between them is up to the caller, which reads one property
        ''' or the other.
        ''' </summary>
        Friend ReadOnly Property pmpfrm_diagramRef() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagramRef", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_diagramRefActive() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagramRefActive", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_diagramReferenceDatum() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagramReferenceDatum", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_diagramRefUpperHead() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagramRefUpperHead", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_diagramRefUpperHeadActive() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagramRefUpperHeadActive", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_diagramRefUpperInlet() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagramRefUpperInlet", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_diagramRefUpperInletActive() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagramRefUpperInletActive", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' pmpfrm_diagramRefUpperInletSub extends pmpfrm_diagramRefUpperInlet above, but since
        ''' lookup uses the whole key, neither getter ever falls back to the other.
        ''' </summary>
        Friend ReadOnly Property pmpfrm_diagramRefUpperInletSub() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagramRefUpperInletSub", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_diagramRefUpperInletSubActive() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagramRefUpperInletSubActive", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_diagramRefUpperOutlet() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagramRefUpperOutlet", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_diagramRefUpperOutletActive() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagramRefUpperOutletActive", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_diagramSubGauge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagramSubGauge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_diagramSubGaugeActive() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagramSubGaugeActive", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_diagramSubGaugeSurface() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagramSubGaugeSurface", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_diagramSubGaugeSurfaceActive() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagramSubGaugeSurfaceActive", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_diagramSubHead() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagramSubHead", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_diagramSubmerged() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagramSubmerged", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_diagramSubmergedCover() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagramSubmergedCover", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' pmpfrm_diagramSubShaft and pmpfrm_diagramSubShaftRot are distinct keys; a missing Rot
        ''' entry yields Nothing, not the plain image.
        ''' </summary>
        Friend ReadOnly Property pmpfrm_diagramSubShaft() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagramSubShaft", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_diagramSubShaftRot() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagramSubShaftRot", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_diagramSubValve() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagramSubValve", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_diagramSubValveDash() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagramSubValveDash", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_diagramTank() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagramTank", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_diagramTankDash() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagramTankDash", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_diagramValve() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_diagramValve", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' The digit and capitals in pmpfrm_graph4Q are part of the key; like every getter here it
        ''' passes resourceCulture, so a culture-specific copy would override the neutral one.
        ''' </summary>
        Friend ReadOnly Property pmpfrm_graph4Q() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_graph4Q", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_graphMC() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_graphMC", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_graphMCDeadhead() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_graphMCDeadhead", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_graphPAT() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_graphPAT", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_tipImpeller() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_tipImpeller", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_tipImpellerDiameter() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_tipImpellerDiameter", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_tipImpellerRatio() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_tipImpellerRatio", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' pmpfrm_tipReverseFlowNo and pmpfrm_tipReverseFlowYes are two entries; no Boolean
        ''' parameter selects between them, the caller reads the property it needs.
        ''' </summary>
        Friend ReadOnly Property pmpfrm_tipReverseFlowNo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_tipReverseFlowNo", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_tipReverseFlowYes() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_tipReverseFlowYes", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_tipReverseRotation() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_tipReverseRotation", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_tipSubmerged() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_tipSubmerged", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_tipSubmergedHead() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_tipSubmergedHead", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_tipSubmergedPressure() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_tipSubmergedPressure", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_tipSubmergedSurface() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_tipSubmergedSurface", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_tipValve() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_tipValve", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' The pmpfrm_trans getters pass fixed keys of similar shape; one missing entry affects
        ''' only its own getter.
        ''' </summary>
        Friend ReadOnly Property pmpfrm_transNone() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_transNone", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_transStartup() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_transStartup", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_transTime() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_transTime", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_transTimeFlow() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_transTimeFlow", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_transTimeSetpoint() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_transTimeSetpoint", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property pmpfrm_transTrip() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pmpfrm_transTrip", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' Double and triple underscores in this key must be kept exactly as written; the lookup
        ''' compares the literal string.
        ''' </summary>
        Friend ReadOnly Property Positive_Displacement__60x60___green() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Positive_Displacement__60x60___green", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' The double underscore before Orange is part of the key, the same as in the other keys of
        ''' this shape above.
        ''' </summary>
        Friend ReadOnly Property PumpAsTurbine_60x60__Orange() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PumpAsTurbine_60x60__Orange", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' RenumberJunction and RenumberPipe below are separate keys with the same prefix; each
        ''' getter looks up only its own entry.
        ''' </summary>
        Friend ReadOnly Property RenumberJunction() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RenumberJunction", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property RenumberPipe() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RenumberPipe", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' The renvevia16 getters are a separate set of keys from the aft16 ones, even where the
        ''' remainder matches, as with check, close or Copy; each getter reaches only the entry
        ''' named by its full key.
        ''' </summary>
        Friend ReadOnly Property renvevia16_chart_line_edit() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("renvevia16_chart_line_edit", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' renvevia16_check and aft16_check are different keys, and changing the prefix in either
        ''' getter would fetch the other set's entry or Nothing.
        ''' </summary>
        Friend ReadOnly Property renvevia16_check() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("renvevia16_check", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property renvevia16_close() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("renvevia16_close", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property renvevia16_Copy() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("renvevia16_Copy", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property renvevia16_database_copy() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("renvevia16_database_copy", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property renvevia16_db_add() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("renvevia16_db_add", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property renvevia16_db_cancel_2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("renvevia16_db_cancel_2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property renvevia16_Flag_Blue() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("renvevia16_Flag_Blue", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property renvevia16_Flag_Green() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("renvevia16_Flag_Green", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property renvevia16_Help() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("renvevia16_Help", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property renvevia16_Import_Excel() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("renvevia16_Import_Excel", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' renvevia16_load and renvevia16_load2 are independent entries; the 2 is literal key text.
        ''' </summary>
        Friend ReadOnly Property renvevia16_load() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("renvevia16_load", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property renvevia16_load2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("renvevia16_load2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property renvevia16_object_rotate_right() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("renvevia16_object_rotate_right", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property renvevia16_Play() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("renvevia16_Play", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property renvevia16_Print() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("renvevia16_Print", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property renvevia16_pump_apply() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("renvevia16_pump_apply", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property renvevia16_Slide_Duplicate() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("renvevia16_Slide_Duplicate", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property renvevia16_Table_Draw() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("renvevia16_Table_Draw", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property renvevia16_Undo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("renvevia16_Undo", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' The three renvevia16_warning keys differ in their last word, with colour and shape
        ''' written together; each must be spelled exactly as its entry.
        ''' </summary>
        Friend ReadOnly Property renvevia16_warning_blueCircle() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("renvevia16_warning_blueCircle", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property renvevia16_warning_blueTriangle() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("renvevia16_warning_blueTriangle", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property renvevia16_warning_redTriangle() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("renvevia16_warning_redTriangle", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property renvevia16_wave() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("renvevia16_wave", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' Another Icon getter: the entry must hold an Icon, or the cast throws
        ''' InvalidCastException; the _ico ending is only part of the key text.
        ''' </summary>
        Friend ReadOnly Property RENVEVIA_Impulse_64x64_ico() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("RENVEVIA_Impulse_64x64_ico", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        ''' <summary>
        ''' Icon like the getter above; assigning its result where a Bitmap is expected needs an
        ''' explicit conversion.
        ''' </summary>
        Friend ReadOnly Property RENVEVIA_XStream_64x64_ico() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("RENVEVIA_XStream_64x64_ico", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        ''' <summary>
        ''' A single-word key; like every getter it returns Nothing if the entry is missing for the
        ''' current culture and the neutral resources.
        ''' </summary>
        Friend ReadOnly Property Replace() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Replace", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Section_pipes() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Section_pipes", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' Sizing_16x16_DesignReq and Sizing_16x16_Size share a prefix but are looked up
        ''' separately.
        ''' </summary>
        Friend ReadOnly Property Sizing_16x16_DesignReq() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Sizing_16x16_DesignReq", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Sizing_16x16_Size() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Sizing_16x16_Size", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property SlurryMode() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SlurryMode", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' SlurryMode and SlurryModeAdv are distinct keys; neither getter falls back to the other.
        ''' </summary>
        Friend ReadOnly Property SlurryModeAdv() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SlurryModeAdv", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' The SurgeTank getters each name one complete key; Highlight and non-Highlight versions
        ''' are separate entries, and the choice between them is left to the caller.
        ''' </summary>
        Friend ReadOnly Property SurgeTank_CheckValve_Highlight_New() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SurgeTank_CheckValve_Highlight_New", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property SurgeTank_CheckValve_New() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SurgeTank_CheckValve_New", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property SurgeTank_DetailView_NoConnectorPipe() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SurgeTank_DetailView_NoConnectorPipe", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property SurgeTank_DetailView_WithConnectorPipe() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SurgeTank_DetailView_WithConnectorPipe", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property SurgeTank_DetailView_WithConnectorPipe_Highlight() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SurgeTank_DetailView_WithConnectorPipe_Highlight", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' SurgeTank_DetailView_WithConnectorPipe_Highlight and its _Horizontal and _Vertical
        ''' extensions are three separate keys, each needing its own entry.
        ''' </summary>
        Friend ReadOnly Property SurgeTank_DetailView_WithConnectorPipe_Highlight_Horizontal() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SurgeTank_DetailView_WithConnectorPipe_Highlight_Horizontal", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property SurgeTank_DetailView_WithConnectorPipe_Highlight_Vertical() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SurgeTank_DetailView_WithConnectorPipe_Highlight_Vertical", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property SurgeTank_LowerHalf_ConnectorPipe() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SurgeTank_LowerHalf_ConnectorPipe", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property SurgeTank_LowerHalf_NoConnectorPipe() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SurgeTank_LowerHalf_NoConnectorPipe", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' The two SurgeTank_NoConnector_Mask keys differ only in their last word and are looked up
        ''' independently.
        ''' </summary>
        Friend ReadOnly Property SurgeTank_NoConnector_Mask_ConstantArea() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SurgeTank_NoConnector_Mask_ConstantArea", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property SurgeTank_NoConnector_Mask_VariableArea() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SurgeTank_NoConnector_Mask_VariableArea", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property SurgeTank_Orifice() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SurgeTank_Orifice", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property SurgeTank_Orifice_Highlight() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SurgeTank_Orifice_Highlight", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property SurgeTank_UpperHalf_ConstantArea() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SurgeTank_UpperHalf_ConstantArea", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' SurgeTank_UpperHalf_ConstantArea_DippingTube extends the key above it; a missing
        ''' DippingTube entry makes this getter return Nothing rather than the shorter key's image.
        ''' </summary>
        Friend ReadOnly Property SurgeTank_UpperHalf_ConstantArea_DippingTube() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SurgeTank_UpperHalf_ConstantArea_DippingTube", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property SurgeTank_UpperHalf_VariableArea() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SurgeTank_UpperHalf_VariableArea", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property SurgeTank_UpperHalf_VariableArea_DippingTube() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SurgeTank_UpperHalf_VariableArea_DippingTube", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' All-lower-case key with underscores; the manager matches it case-sensitively like every
        ''' other key here.
        ''' </summary>
        Friend ReadOnly Property swing_check_valve() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("swing_check_valve", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' The ti_tb getters use a lower-case prefix followed by capitalised words; that mix of
        ''' cases is part of each key.
        ''' </summary>
        Friend ReadOnly Property ti_tb_Analysis_CostSettings() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ti_tb_Analysis_CostSettings", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ti_tb_Analysis_SolutionControl() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ti_tb_Analysis_SolutionControl", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ti_tb_Analysis_TransientControl() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ti_tb_Analysis_TransientControl", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ti_tb_Arrange_lock() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ti_tb_Arrange_lock", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ti_tb_Help_OptAssistant() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ti_tb_Help_OptAssistant", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' The digits inside this key are literal text of the key and are not interpreted by
        ''' anything in this module.
        ''' </summary>
        Friend ReadOnly Property tl_Common_1004_save() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tl_Common_1004_save", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' The ViscosityModel getters come in Eqn and Graph pairs, each a separate key, so a caller
        ''' showing both reads two properties.
        ''' </summary>
        Friend ReadOnly Property ViscosityModel_Bingham_Eqn() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ViscosityModel_Bingham_Eqn", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ViscosityModel_Bingham_Graph() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ViscosityModel_Bingham_Graph", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ViscosityModel_HerschelBulkley_Eqn() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ViscosityModel_HerschelBulkley_Eqn", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ViscosityModel_HerschelBulkley_Graph() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ViscosityModel_HerschelBulkley_Graph", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ViscosityModel_PowerLaw_Eqn() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ViscosityModel_PowerLaw_Eqn", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ViscosityModel_PowerLaw_Graph() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ViscosityModel_PowerLaw_Graph", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        ''' <summary>
        ''' The leading zeros in 00, 01 and 02 belong to the keys, and each of the three getters
        ''' passes its literal string, so no index is computed here; another image in this series
        ''' needs its own property with its own key.
        ''' </summary>
        Friend ReadOnly Property WeirJctWeirTypes00() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("WeirJctWeirTypes00", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property WeirJctWeirTypes01() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("WeirJctWeirTypes01", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property WeirJctWeirTypes02() As System.Drawing.Bitmap
            Get
                ' Last getter of the module; like every other one it depends on the manager
                ' created on the first property read and on the current Culture.
                Return CType(ResourceManager.GetObject("WeirJctWeirTypes02", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
