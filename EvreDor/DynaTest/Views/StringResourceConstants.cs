/*
 * Holds compile-time string constants for the view layer, most of them named after their value
 * with a gcs prefix. Most values begin with i, t or e, but the dots and the colon are plain
 * literal text. Because they are const, callers in other assemblies copy the values in when they
 * compile, so a changed value reaches them only after they are rebuilt.
 */
namespace DynaTest.Views
{
  /// <summary>
  /// View layer string literals.
  /// </summary>
  public static class StringResourceConstants
  {
    #region OK/Cancel

    //OK/Cancel
    public const string gcsIEnginesMaintain      = "iEnginesMaintain";
    /// <summary>
    /// Engine and tractor entries pair up across Maintain, Edit and Select, and the model entries
    /// below repeat that pattern; every value in the class is distinct, so a new entry should not
    /// reuse an existing string.
    /// </summary>
    public const string gcsITractorsMaintain     = "iTractorsMaintain";
    public const string gcsIEnginesEdit          = "iEnginesEdit";
    public const string gcsITractorsEdit         = "iTractorsEdit";
    public const string gcsIEnginesSelect        = "iEnginesSelect";
    public const string gcsITractorsSelect       = "iTractorsSelect";
    public const string gcsIEngineModelsMaintain = "iEngineModelsMaintain";
    public const string gcsITractorModelsMaintain= "iTractorModelsMaintain";
    public const string gcsIEngineModelsEdit     = "iEngineModelsEdit";
    public const string gcsITractorModelsEdit    = "iTractorModelsEdit";
    public const string gcsIEngineModelsSelect   = "iEngineModelsSelect";
    public const string gcsITractorModelsSelect  = "iTractorModelsSelect";

    /// <summary>
    /// gcsIEdit and gcsISelect further down hold different values from gcsIEditButton and
    /// gcsISelectButton, so the two forms are not interchangeable.
    /// </summary>
    public const string gcsIOK                   = "iOK";
    public const string gcsICancel               = "iCancel";
    public const string gcsIMaintainButton       = "iMaintainButton";
    public const string gcsIEditButton           = "iEditButton";
    public const string gcsISelectButton         = "iSelectButton";

    public const string gcsIDelete               = "iDelete";
    public const string gcsIEdit                 = "iEdit";
    public const string gcsINew                  = "iNew";
    public const string gcsISelect               = "iSelect";
    public const string gcsIShowAll              = "iShowAll";
    public const string gcsISearchString         = "iSearchString";


    public const string gcsIContactName          = "iContactName";
    public const string gcsICustomerName         = "iCustomerName";
    public const string gcsIEngineType           = "iEngineType";
    public const string gcsIMake                 = "iMake";
    public const string gcsIModel                = "iModel";
    public const string gcsIPostCode             = "iPostCode";
    public const string gcsIRegistration         = "iRegistration";
    public const string gcsISerialNo             = "iSerialNo";
    public const string gcsITractorYear          = "iTractorYear";
    public const string gcsICustomer             = "iCustomer";
    public const string gcsITractor              = "iTractor";
    /// <summary>
    /// Unlike the entries around them, these two hold the characters themselves, so they can be
    /// joined to other text directly, for example a label followed by gcsIColon.
    /// </summary>
    public const string gcsDots                  = "...";
    public const string gcsIColon                = ":";
    public const string gcsINone                 = "iNone";
    public const string gcsITotal                = "iTotal";

    #endregion
    #region Slightly Bigger Data

    //CustScreens
    public const string gcsTList                 = "tList";
    /// <summary>
    /// The t-prefixed values here cover find, new and edit variants for customers, engines and
    /// tractors.
    /// </summary>
    public const string gcsTFindCustomer         = "tFindCustomer";
    public const string gcsTFindCustEngine       = "tFindCustEngine";
    public const string gcsTFindCustTractor      = "tFindCustTractor";
    public const string gcsTEngineNew            = "tEngineNew";
    public const string gcsTTractorNew           = "tTractorNew";
    public const string gcsTEngineEdit           = "tEngineEdit";
    public const string gcsTTractorEdit          = "tTractorEdit";

    /// <summary>
    /// This is the only value in the class with the e prefix.
    /// </summary>
    public const string gcsEValueRequired        = "eValueRequired";

    public const string gcsICustomersMaintain    = "iCustomersMaintain";
    public const string gcsICustomersEdit        = "iCustomersEdit";
    public const string gcsICustomersSelect      = "iCustomersSelect";
    public const string gcsIAddress              = "iAddress";
    public const string gcsIContactEmail         = "iContactEmail";
    /// <summary>
    /// The constant names end in Fax, Mob and Tel while their values end in FaxNo, MobNo and TelNo,
    /// so any lookup by value must use the longer string.
    /// </summary>
    public const string gcsIContactFax           = "iContactFaxNo";
    public const string gcsIContactMob           = "iContactMobNo";
    public const string gcsIContactTel           = "iContactTelNo";        

    public const string gcsTCustomerNew          = "tCustomerNew";
    public const string gcsTCustomerEdit         = "tCustomerEdit";
    public const string gcsTEngineModelNew       = "tEngineModelNew";
    public const string gcsTEngineModelEdit      = "tEngineModelEdit";
    /// <summary>
    /// Unlike the engine-model pair above them, these two values contain neither Engine nor
    /// Tractor.
    /// </summary>
    public const string gcsTModelNew             = "tModelNew";
    public const string gcsTModelEdit            = "tModelEdit";

    public const string gcsICubicCapacity        = "iCubicCapacity";
    public const string gcsICapacityUnit         = "iCapacityUnit";
    public const string gcsIEngineCylinders      = "iEngineCylinders";
    public const string gcsISpeedUnit            = "iSpeedUnit";
    public const string gcsIEngineRatedSpeed     = "iEngineRatedSpeed";
    public const string gcsINotes                = "iNotes";
    public const string gcsIPTORatedSpeed        = "iPTORatedSpeed";
    #endregion
  }
}
