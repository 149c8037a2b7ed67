// Stand-in for the sign-in service: an ASP.NET membership provider that keeps its users (name,
// e-mail, salted password hash) in one XML file instead of a membership database. Only what the
// Login, ChangePassword and CreateUserWizard controls call is implemented.
using System;
using System.Collections.Specialized;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using System.Web.Hosting;
using System.Web.Security;
using System.Xml.Linq;

namespace MembershipStandIn
{
    public class FileMembershipProvider : MembershipProvider
    {
        private static readonly object Gate = new object();
        private string _usersFile;
        private int _minPasswordLength = 6;

        public override void Initialize(string name, NameValueCollection config)
        {
            base.Initialize(name ?? "FileMembershipProvider", config);
            // usersFile: an app-relative path such as ~/App_Data/users.xml.
            string file = config["usersFile"] ?? "~/App_Data/users.xml";
            _usersFile = file.StartsWith("~") ? HostingEnvironment.MapPath(file) : file;
            if (config["minRequiredPasswordLength"] != null) _minPasswordLength = int.Parse(config["minRequiredPasswordLength"]);
            ApplicationName = config["applicationName"] ?? "/";
        }

        private XDocument Load()
        {
            return File.Exists(_usersFile) ? XDocument.Load(_usersFile) : new XDocument(new XElement("users"));
        }

        private void Save(XDocument doc)
        {
            Directory.CreateDirectory(Path.GetDirectoryName(_usersFile));
            doc.Save(_usersFile);
        }

        private static XElement Find(XDocument doc, string username)
        {
            return doc.Root.Elements("user").FirstOrDefault(u => string.Equals((string)u.Attribute("name"), username, StringComparison.OrdinalIgnoreCase));
        }

        private static string Hash(string salt, string password)
        {
            using (var sha = SHA256.Create())
                return Convert.ToBase64String(sha.ComputeHash(Encoding.UTF8.GetBytes(salt + password)));
        }

        private static bool Matches(XElement user, string password)
        {
            return user != null && (string)user.Attribute("hash") == Hash((string)user.Attribute("salt"), password ?? "");
        }

        /// <summary>
        /// Every date, including last login, last activity and last password change, reads back as
        /// the creation time, and GetUser's userIsOnline changes nothing, unlike the SQL provider,
        /// which tracks them.
        /// </summary>
        private static MembershipUser ToUser(string providerName, XElement u)
        {
            var created = DateTime.Parse((string)u.Attribute("created"), System.Globalization.CultureInfo.InvariantCulture);
            return new MembershipUser(providerName, (string)u.Attribute("name"), (string)u.Attribute("name"), (string)u.Attribute("email"),
                null, null, true, false, created, created, created, created, DateTime.MinValue);
        }

        /// <summary>
        /// passwordQuestion, passwordAnswer, isApproved and providerUserKey are ignored here,
        /// whereas ASP.NET's SQL membership provider stores them; every user reads back as approved
        /// and not locked out.
        /// </summary>
        public override MembershipUser CreateUser(string username, string password, string email, string passwordQuestion,
            string passwordAnswer, bool isApproved, object providerUserKey, out MembershipCreateStatus status)
        {
            lock (Gate)
            {
                if (string.IsNullOrWhiteSpace(username)) { status = MembershipCreateStatus.InvalidUserName; return null; }
                if (password == null || password.Length < _minPasswordLength) { status = MembershipCreateStatus.InvalidPassword; return null; }
                var doc = Load();
                if (Find(doc, username) != null) { status = MembershipCreateStatus.DuplicateUserName; return null; }
                string salt = Guid.NewGuid().ToString("N");
                var user = new XElement("user", new XAttribute("name", username), new XAttribute("email", email ?? ""),
                    new XAttribute("salt", salt), new XAttribute("hash", Hash(salt, password)),
                    new XAttribute("created", DateTime.Now.ToString("o")));
                doc.Root.Add(user);
                Save(doc);
                status = MembershipCreateStatus.Success;
                return ToUser(Name, user);
            }
        }

        /// <summary>
        /// Failed attempts are not counted and no last-login date is stored, so no user is ever
        /// locked out despite MaxInvalidPasswordAttempts of 5; ASP.NET's SQL membership provider
        /// locks a user out after that many failures within the attempt window.
        /// </summary>
        public override bool ValidateUser(string username, string password)
        {
            lock (Gate) return Matches(Find(Load(), username), password);
        }

        public override bool ChangePassword(string username, string oldPassword, string newPassword)
        {
            lock (Gate)
            {
                var doc = Load();
                var user = Find(doc, username);
                if (!Matches(user, oldPassword) || newPassword == null || newPassword.Length < _minPasswordLength) return false;
                string salt = Guid.NewGuid().ToString("N");
                user.SetAttributeValue("salt", salt);
                user.SetAttributeValue("hash", Hash(salt, newPassword));
                Save(doc);
                return true;
            }
        }

        public override MembershipUser GetUser(string username, bool userIsOnline)
        {
            lock (Gate) { var u = Find(Load(), username); return u == null ? null : ToUser(Name, u); }
        }

        /// <summary>
        /// The key is taken as a user name, so a Guid key such as the SQL membership provider
        /// issues finds no user and gives null.
        /// </summary>
        public override MembershipUser GetUser(object providerUserKey, bool userIsOnline) { return GetUser(providerUserKey as string, userIsOnline); }

        public override string ApplicationName { get; set; }
        public override bool EnablePasswordReset { get { return false; } }
        public override bool EnablePasswordRetrieval { get { return false; } }
        public override int MaxInvalidPasswordAttempts { get { return 5; } }
        public override int MinRequiredNonAlphanumericCharacters { get { return 0; } }
        public override int MinRequiredPasswordLength { get { return _minPasswordLength; } }
        public override int PasswordAttemptWindow { get { return 10; } }
        public override MembershipPasswordFormat PasswordFormat { get { return MembershipPasswordFormat.Hashed; } }
        public override string PasswordStrengthRegularExpression { get { return ""; } }
        public override bool RequiresQuestionAndAnswer { get { return false; } }
        public override bool RequiresUniqueEmail { get { return false; } }

        // Not called by the apps' pages.
        public override bool ChangePasswordQuestionAndAnswer(string username, string password, string newPasswordQuestion, string newPasswordAnswer) { throw new NotSupportedException(); }
        public override bool DeleteUser(string username, bool deleteAllRelatedData) { throw new NotSupportedException(); }
        public override MembershipUserCollection FindUsersByEmail(string emailToMatch, int pageIndex, int pageSize, out int totalRecords) { throw new NotSupportedException(); }
        public override MembershipUserCollection FindUsersByName(string usernameToMatch, int pageIndex, int pageSize, out int totalRecords) { throw new NotSupportedException(); }
        public override MembershipUserCollection GetAllUsers(int pageIndex, int pageSize, out int totalRecords) { throw new NotSupportedException(); }
        public override int GetNumberOfUsersOnline() { throw new NotSupportedException(); }
        public override string GetPassword(string username, string answer) { throw new NotSupportedException(); }
        public override string GetUserNameByEmail(string email) { throw new NotSupportedException(); }
        public override string ResetPassword(string username, string answer) { throw new NotSupportedException(); }
        public override bool UnlockUser(string userName) { throw new NotSupportedException(); }
        public override void UpdateUser(MembershipUser user) { throw new NotSupportedException(); }
    }
}
