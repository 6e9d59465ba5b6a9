// Stand-in for Gardatra.Conto.Login.ContoUser of the absent host libraries: the signed-in user and the user's
// rights, read from the host tables ContoUser (Id, FullName) and ContoUserRight (UserId, RightKey, IsDetail).
using System;
using Gardatra.Util;

namespace Gardatra.Conto.Login
{
    public static class ContoUser
    {
        public static int Id { get; private set; }
        public static string FullName { get; private set; }

        /// <summary>Signs in the user with this id (the host start and tests call it); an unknown id throws.</summary>
        public static void Login(int userId)
        {
            object fullName = HostSql.Scalar("SELECT FullName FROM ContoUser WHERE Id = @Id", "@Id", userId);
            if (fullName == null)
                throw new ArgumentException("Ismeretlen felhasználó: " + userId);
            Id = userId;
            FullName = (string)fullName;
        }

        /// <summary>
        /// Whether the user holds the access right key (e.g. "830.5", contract file 5). A stored key is a LIKE
        /// pattern, so "830.%" grants every file.
        /// </summary>
        public static bool HasAccessRight(string key)
        {
            return HasRight(key, false);
        }

        /// <summary>Whether the user may open the detail dialogs of the data space.</summary>
        public static bool HasDetailRight(string dataSpaceName)
        {
            return HasRight(dataSpaceName, true);
        }

        private static bool HasRight(string key, bool detail)
        {
            object count = HostSql.Scalar(
                "SELECT COUNT(*) FROM ContoUserRight WHERE UserId = @UserId AND IsDetail = @IsDetail AND @Key LIKE RightKey",
                "@UserId", Id, "@IsDetail", detail, "@Key", key);
            return Convert.ToInt32(count) > 0;
        }
    }
}
