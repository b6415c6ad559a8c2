using System;

namespace CYRETOR.UtilityObjects
{
    /// <summary>
    /// Class to hold system constants
    /// </summary>
    public class Constants
    {
        /// <summary>
        /// Empty constructor
        /// </summary>
        public Constants()
        {
        }

        /// <summary>
        /// URL of the 'iframe' wrapping the LANLEBEX landing page
        /// </summary>
        public static readonly string LANLEBEX_SPLASH_PAGE_URL_SP = "http://www.nortetra.example/EN/Ontario/RES/Pages/LANLEBEX/Default.aspx";

        /// <summary>
        /// URL of the 'iframe' wrapping the LANLEBEX landing page (Affinity)
        /// </summary>
        public static readonly string LANLEBEX_WEBSITE_SPLASH_PAGE_URL = "http://203.0.113.21/savings/partners/nortetra.jsp";

        #region LANLEBEX email addresses

        /// <summary>
        /// These are static readonly rather than const, so callers read the values at run time and
        /// pick up a change without being recompiled themselves.
        /// </summary>
        public static readonly string LANLEBEX_TO_5N1_EMAIL_ADDRESS = "john.doe@nortetra.example";
        public static readonly string LANLEBEX_CC_5N1_EMAIL_ADDRESS = "";

        /// <summary>
        /// Holds the same no-reply address as DE_PP_FROM_ADDRESS, so a change of sender must be
        /// made in both fields.
        /// </summary>
        public static readonly string LANLEBEX_TO_CONFIRM_5N1_EMAIL_ADDRESS = "do_not_reply@nortetra.example";

        public static readonly string LANLEBEX_5N1_EMAIL_SUBJECT = "LANLEBEX Total Home Web Offer";


        public static readonly string LANLEBEX_TO_1N1_EMAIL_ADDRESS = "jane.smith@nortetra.example";
        /// <summary>
        /// The same recipient also appears in LANLEBEX_TO_5N1_EMAIL_ADDRESS and DE_PP_CC_ADDRESS,
        /// so replacing that person means updating all three fields.
        /// </summary>
        public static readonly string LANLEBEX_CC_1N1_EMAIL_ADDRESS = "john.doe@nortetra.example";

        public static readonly string LANLEBEX_1N1_EMAIL_SUBJECT = "Service Request: LANLEBEX Furnace Maintenance";

        #endregion

        #region DE email addresses

        /// <summary>
        /// Holds only a host name, with no port or scheme.
        /// </summary>
        public static readonly String DE_MAIL_SERVER_ADDRESS = "mail1.nortetra.example";
        public static readonly string DE_FROM_NAME = "NorteTra";

        public static readonly string DE_PP_TO_ADDRESS = "mary.jones@nortetra.example";
        public static readonly string DE_PP_CC_ADDRESS = "john.doe@nortetra.example";

        public static readonly string DE_PP_FROM_ADDRESS = "do_not_reply@nortetra.example";

        public static readonly string DE_PP_SUBJECT = "NorteTra - Special 1 Year Natural Gas web offer";

        #endregion


    }
}
