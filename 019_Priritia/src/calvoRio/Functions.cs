/*
 * Gates access behind a password that the caller assigns to strClassPassword after construction.
 * VerifyPassword compares it with the expected value set in the constructor and raises a VB error
 * on mismatch.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace calvoRio
{
      public class Functions
      {
                private string strAppName;
                public string strClassPassword;
                private string strRealPassword;


            public Functions()
           {
                   strAppName = "GALROZA Security";
                   strClassPassword = "";
                   strRealPassword = "--GALROZA--";
            }

            private bool VerifyPassword()
            {
                
                bool functionReturnValue = false;
                // The comparison is case-sensitive, and an unset password, left empty by the
                // constructor, never matches.
                if (StringType.StrCmp(strClassPassword, strRealPassword, false) == 0)
                {
                    functionReturnValue = true;
                }
                else
                {
                    // Raise throws, so a failed check reaches the caller as an exception, not as a
                    // false return.
                    Information.Err().Raise(9999, strAppName, "Invalid License Code");
                    functionReturnValue = false;
                }
                return functionReturnValue;
            }

    }
}
