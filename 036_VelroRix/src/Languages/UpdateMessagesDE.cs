/*
 * Supplies the German text for each of the eleven strings the UpdateMessages interface requires,
 * so code that holds only the interface can show update labels and outcome messages in German.
 * Each getter returns a fixed literal and keeps no state, so reads can happen in any order and
 * always give the same text.
 */
#region

using VelroRix.Model.Languages;

#endregion

namespace VelroRix.Languages {
    public class UpdateMessagesDE : UpdateMessages {
        /// <summary>
        ///     Connect
        /// </summary>
        public string MessageConnect {
            get { return "Verbinden"; }
        }

        /// <summary>
        ///     Download
        /// </summary>
        public string MessageDownload {
            // Returned unchanged, as German uses the same word.
            get { return "Download"; }
        }

        /// <summary>
        ///     Update
        /// </summary>
        public string MessageUpdate {
            get { return "Update"; }
        }

        /// <summary>
        ///     Ready
        /// </summary>
        public string MessageReady {
            get { return "Fertig"; }
        }

        /// <summary>
        ///     Cancel
        /// </summary>
        public string MessageCancel {
            get { return "Abbrechen"; }
        }

        /// <summary>
        ///     Continue
        /// </summary>
        public string MessageContinue {
            // The label reads "Fertigstellen", the exact word the three success messages below
            // tell the user to click, so changing it means changing those texts too.
            get { return "Fertigstellen"; }
        }

        /// <summary>
        ///     MessageSuccessNoUpdate
        /// </summary>
        public string MessageSuccessNoUpdate {
            get { return "Es ist kein Update notwendig. Sie besitzen bereits die aktuellste Version."; }
        }

        /// <summary>
        ///     MessageSuccessSettingUpdate
        /// </summary>
        public string MessageSuccessSettingUpdate {
            // The embedded \n puts the text on two lines: first the result, then the instruction
            // to click 'Fertigstellen' so the program restarts.
            get { return "Ein Sicherheitsupdate wurde erfolgreich eingespielt.\nKlicken Sie auf 'Fertigstellen', um das Programm neu zu starten."; }
        }

        /// <summary>
        ///     MessageSuccessMajorUpdate
        /// </summary>
        public string MessageSuccessMajorUpdate {
            get { return "Ein Update wurde erfolgreich heruntergeladen.\nKlicken Sie auf 'Fertigstellen', um das Update zu installieren."; }
        }

        /// <summary>
        ///     MessageSuccessMajorUpdateWebsite
        /// </summary>
        public string MessageSuccessMajorUpdateWebsite {
            // Unlike the major-update text above, this says a new version exists and that
            // 'Fertigstellen' opens its download page instead of installing anything.
            get { return "Eine neue Version ist verfügbar.\nBitte klicken Sie auf 'Fertigstellen', um zur Downloadseite der neuen Version zu gelangen."; }
        }

        /// <summary>
        ///     Failures
        /// </summary>
        public string MessageFailure {
            // Asks the user to check the internet connection and to try again in a few hours.
            get { return
                "Ein Update konnte nicht durchgeführt werden. Stellen Sie sicher, dass eine Internetverbindung existiert und versuchen Sie es in einigen Stunden erneut."
                ; }
        }
    }
}
