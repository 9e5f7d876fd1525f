namespace altatec.toasts
{
    /// <summary>
    /// Values start at 1, so default(Gender) is 0 and matches neither member.
    /// </summary>
    public enum Gender
    {
        /// <summary>
        /// man
        /// </summary>
        male = 1,

        /// <summary>
        /// women 
        /// </summary>
        female =2
    }
}
