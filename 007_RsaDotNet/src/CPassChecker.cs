/*
 * Stores one fixed password and reports whether a given string matches it exactly, using
 * case-sensitive ordinal comparison.
 */
using System;

namespace RsaDotNet
{
    public class CPassChecker
    {
        private string lscPassUse;

        public CPassChecker()
        {
            lscPassUse = "<password>";
        }

        public bool CheckPassword(string lscPassword)
        {
            bool result;
            // A null argument gives false, since string Equals returns false for null.
            if (!(lscPassUse.Equals(lscPassword)))
            {
                result = false;
            }
            else
            {
                result = true;
            }
            return result;
        }
    }
}
