// Stand-in for Gardatra.Conto.Login.ContoUser of the absent host libraries: the signed-in user and the user's
// rights, read from the host tables ContoUser (Id, FullName) and UserRight (UserId, RightKind, RightKey).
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

        /// <summary>Whether the user holds the access right key (RightKind 1), e.g. "830.5" for contract file 5.</summary>
        public static bool HasAccessRight(string key)
        {
            return HasRight(1, key);
        }

        /// <summary>Whether the user may open the detail dialogs of the data space (RightKind 2).</summary>
        public static bool HasDetailRight(string dataSpaceName)
        {
            return HasRight(2, dataSpaceName);
        }

        private static bool HasRight(int kind, string key)
        {
            object count = HostSql.Scalar(
                "SELECT COUNT(*) FROM UserRight WHERE UserId = @UserId AND RightKind = @RightKind AND RightKey = @RightKey",
                "@UserId", Id, "@RightKind", kind, "@RightKey", key);
            return Convert.ToInt32(count) > 0;
        }
    }
}
