/*
 * Holds a barcode error text readable through getError, using ERR_MSG_UNKNOWN when none is given;
 * neither constructor passes the text to Exception, so Message keeps the base default and callers
 * should read getError.
 */
using System;

namespace BarcodeDefinitions {
    internal class BarcodeException : Exception {
        private string errorMessage;
        
        public BarcodeException() {
            errorMessage = ERR_MSG_UNKNOWN;
        }
        
        public BarcodeException(string errMessage) {
            this.errorMessage = errMessage;
        }
        
        public string getError() {
            return errorMessage;
        }

        public static string ERR_MSG_INVALID_DATA_MESSAGE = "Invalid Data Message";
        public static string ERR_MSG_INVALID_PARAMETERS = "Invalid Parameters";
        public static string ERR_MSG_UNKNOWN = "Unknown";
    }
}
