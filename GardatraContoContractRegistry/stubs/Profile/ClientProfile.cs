// Stand-in for Gardatra.Profile.ClientProfile of the absent host libraries: the settings of this client.
using System.Globalization;

namespace Gardatra.Profile
{
    public static class ClientProfile
    {
        /// <summary>The language of this client: the two-letter code of the current UI culture.</summary>
        public static string LanguageId
        {
            get { return CultureInfo.CurrentUICulture.TwoLetterISOLanguageName; }
        }
    }
}
