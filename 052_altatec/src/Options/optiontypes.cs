namespace altatec.Options
{
  /// <summary>
  /// Callback for a parsed option: the key and its value.
  /// </summary>
  public delegate void OptionAction<TKey, TValue>(TKey key, TValue value);

  /// <summary>
  /// The different values a option variable can have.
  /// </summary>
  public enum OptionValueType
  {
    /// <summary>
    /// No parameters to the keys.
    /// </summary>
    None,

    /// <summary>
    /// The same key may have a parameter or not.
    /// </summary>
    Optional,

    /// <summary>
    /// It is necessary to add a parameter to the key.
    /// </summary>
    Required
  }
}
