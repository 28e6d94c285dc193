/*
 * Holds the settings of a password-gated component: an application name used as the error source,
 * a password the caller sets, the expected password, and encryption settings, all assigned in the
 * constructor. VerifyPassword compares the caller-set password with the expected one, so
 * strClassPassword must be assigned before a check can pass.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace calvoRio
{
      public class FunctionString
       {

               private string strAppName;

               public string strClassPassword;
               private string strRealPassword;
               public object strEncryptionPassPhrase;
               protected string strEncryptionLicenseKey;
               /// <summary>
               /// Strength is held as an object; the constructor stores the integer 128 in it.
               /// </summary>
               protected object intEncryptionStrength;

             public FunctionString()
             {
                   strAppName = "GALROZA Security";
                   strClassPassword = "";
                   strRealPassword = "--GALROZA--";
                   strEncryptionPassPhrase = "";
                   strEncryptionLicenseKey = "YOUR-XCEED-LICENSE-KEY";
                   intEncryptionStrength = 128;
              }


            private bool VerifyPassword()
             {
                   bool functionReturnValue = false;
                   // With the third argument false, StrCmp does a binary, case-sensitive
                   // comparison, so only an exact match returns 0.
                   if (StringType.StrCmp(strClassPassword, strRealPassword, false) == 0)
                   {
                          functionReturnValue = true;
                    }
                     else
                     {
                           // Err.Raise throws, so a mismatch reaches the caller as error 9999 with
                           // strAppName as its source, not as a false return.
                           Information.Err().Raise(9999, strAppName, "Invalid License Code");
                           functionReturnValue = false;
                    }
                   return functionReturnValue;
           }

        }
    }
