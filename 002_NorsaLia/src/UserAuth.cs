/*
 * Result of a user authentication: a numeric code, a description and an authorisations string.
 */
namespace NorsaLia
{
    public class UserAuth
    {
        public int ResultCode { get; set; }
        public string ResultDescription { get; set; }
        public string Autorisations { get; set; }

        /// <summary>
        /// This is the only constructor, so every instance must be built with all three values; the
        /// properties stay settable afterwards.
        /// </summary>
        public UserAuth(int Code, string Description, string Autorisation)
        {
            ResultCode = Code;
            ResultDescription = Description;
            Autorisations = Autorisation;
        }
    }
}
