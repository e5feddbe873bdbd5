/*
 * Serves the award controls' captions and message texts from the AwardControl.Resources set
 * embedded in this assembly. The ResourceManager is created the first time any property is read
 * and kept in a static field, so all later reads share it. Each string property asks it again on
 * every read, with a key equal to the property's own name, so the UI culture in effect at that
 * moment picks the translation.
 */
using System.Resources;

namespace AwardControl
{
    /// <summary>
    /// The captions and names of the award controls (Resources.resx).
    /// </summary>
    internal static class Resources
    {
        /// <summary>
        /// Null until ResourceManager is first read; set once, then kept.
        /// </summary>
        private static ResourceManager resourceManager;

        internal static ResourceManager ResourceManager
        {
            get
            {
                // The base name must match the namespace-qualified name of the embedded .resx; a
                // mismatch shows only when a string is first read, as a
                // MissingManifestResourceException.
                if (resourceManager == null)
                    resourceManager = new ResourceManager("AwardControl.Resources", typeof(Resources).Assembly);
                return resourceManager;
            }
        }

        /// <summary>
        /// No string is cached: every property below is a fresh GetString lookup, and renaming a
        /// property without renaming its .resx key leaves that caption without a value.
        /// </summary>
        internal static string AddSubmission { get { return ResourceManager.GetString("AddSubmission"); } }
        internal static string AwardVerified { get { return ResourceManager.GetString("AwardVerified"); } }
        internal static string ByCount { get { return ResourceManager.GetString("ByCount"); } }
        internal static string Cw { get { return ResourceManager.GetString("Cw"); } }
        internal static string Digital { get { return ResourceManager.GetString("Digital"); } }
        /// <summary>
        /// Globals_ModeCW and Globals_ModePHONE are keys of their own, separate from Cw and Phone,
        /// each needing its own entry in every language.
        /// </summary>
        internal static string Globals_ModeCW { get { return ResourceManager.GetString("Globals_ModeCW"); } }
        internal static string Globals_ModePHONE { get { return ResourceManager.GetString("Globals_ModePHONE"); } }
        internal static string GrantAllCaption { get { return ResourceManager.GetString("GrantAllCaption"); } }
        /// <summary>
        /// GrantAllQuestion and GrantAllQuestionEnd are two separate keys, so each is translated on
        /// its own.
        /// </summary>
        internal static string GrantAllQuestion { get { return ResourceManager.GetString("GrantAllQuestion"); } }
        internal static string GrantAllQuestionEnd { get { return ResourceManager.GetString("GrantAllQuestionEnd"); } }
        internal static string InternallyVerified { get { return ResourceManager.GetString("InternallyVerified"); } }
        internal static string Lotw { get { return ResourceManager.GetString("Lotw"); } }
        internal static string Mixed { get { return ResourceManager.GetString("Mixed"); } }
        internal static string Mode_Digital { get { return ResourceManager.GetString("Mode_Digital"); } }
        internal static string OpenQso { get { return ResourceManager.GetString("OpenQso"); } }
        internal static string Options { get { return ResourceManager.GetString("Options"); } }
        internal static string Phone { get { return ResourceManager.GetString("Phone"); } }
        internal static string RemoveSubmission { get { return ResourceManager.GetString("RemoveSubmission"); } }
        internal static string Score { get { return ResourceManager.GetString("Score"); } }
        internal static string Suggested { get { return ResourceManager.GetString("Suggested"); } }
        internal static string VerifyCredit { get { return ResourceManager.GetString("VerifyCredit"); } }
        internal static string VerifySubmission { get { return ResourceManager.GetString("VerifySubmission"); } }
        internal static string ViewQso { get { return ResourceManager.GetString("ViewQso"); } }
    }
}
