/*
 * Names the two end kinds: flanged and push-on.
 */
namespace WelreRio
{
    public enum EndType
    {
        /// <summary>
        /// As the first member, eFlanged is zero and the default value.
        /// </summary>
        eFlanged,
        ePushOn
    }
}
