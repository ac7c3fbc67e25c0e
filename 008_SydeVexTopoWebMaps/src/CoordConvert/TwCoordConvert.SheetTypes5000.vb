' Assigns a one-letter Type5000 code, written as "B" or "H", to sheet entries looked up by their
' full name in the FyllaXartou member of the nested TwBesselTransform class. The single method,
' UpdateFyllaType, is a flat run of indexed assignments with no branching, loops or return value.
' Its only effect is on the objects that FyllaXartou hands back, so it has to run after those
' entries exist under exactly these names, and every part of the class that reads Type5000 sees
' the value left here. Each assignment overwrites whatever Type5000 held before, so calling the
' method again gives the same result and replaces codes set elsewhere.
Namespace CoordConvert
Partial Public Class TwCoordConvert

    Partial Private Class TwBesselTransform

        ''' <summary>
        ''' <code>UpdateFyllaType</code> method
        ''' </summary>
        Public Sub UpdateFyllaType()

            ' Each line looks up one entry by its full name string and sets that entry's Type5000.
            ' The lines do not depend on each other, so their order has no effect on the outcome.
            ' The blank lines that break the list into groups are only layout. Only the two codes
            ' "B" and "H" appear anywhere in the method. When editing, copy one of the existing
            ' code strings rather than retyping it, because Latin and Greek capital letters look
            ' alike but are different characters.
            Me.FyllaXartou("ΑΒΔΗΡΑ").Type5000 = "B"
            Me.FyllaXartou("ΑΓΑΘΟΝΗΣΙΟΝ").Type5000 = "B"
            Me.FyllaXartou("ΑΓΙΑ ΕΙΡΗΝΗ").Type5000 = "H"
            ' "ΑΓΙΑ" comes after "ΑΓΙΑ ΕΙΡΗΝΗ" here although it is the shorter name. The lookup is
            ' by the whole string, so a name that is a prefix of another gets its own line and its
            ' own code and is not affected by the longer one. The same applies to pairs such as
            ' "ΑΡΓΟΣ" and "ΑΡΓΟΣ ΟΡΕΣΤΙΚΟΝ", or "ΠΑΝΑΓΙΑ" and "ΠΑΝΑΓΙΑ ΑΓΙΑΣ".
            Me.FyllaXartou("ΑΓΙΑ").Type5000 = "B"
            Me.FyllaXartou("ΑΓΙΟΣ ΚΗΡΥΚΟΣ").Type5000 = "H"
            Me.FyllaXartou("ΑΓΙΑ ΜΑΡΙΝΑ").Type5000 = "H"
            Me.FyllaXartou("ΑΓΙΟΣ ΜΑΤΘΑΙΟΣ").Type5000 = "B"
            ' A place covered by more than one sheet is stored under separate keys that carry a
            ' dash, an abbreviation with a dot and a bracketed part. Every one of those characters
            ' is part of the lookup string, so the spacing and punctuation written here must agree
            ' with the keys FyllaXartou was filled with. Each part receives its own assignment:
            ' these two parts both get "H", but that is set line by line and not inherited.
            Me.FyllaXartou("ΑΓ.ΝΙΚΟΛΑΟΣ - ΒΟΙΩΝ (ΒΟΡ. ΤΜΗΜΑ)").Type5000 = "H"
            Me.FyllaXartou("ΑΓ.ΝΙΚΟΛΑΟΣ - ΒΟΙΩΝ (ΝΟΤ. ΤΜΗΜΑ)").Type5000 = "H"
            Me.FyllaXartou("ΑΓ.ΝΙΚΟΛΑΟΣ - ΚΡΗΤΗΣ").Type5000 = "H"
            Me.FyllaXartou("ΑΓΙΑ ΠΑΡΑΣΚΕΥΗ").Type5000 = "H"
            Me.FyllaXartou("ΑΓΙΟΣ ΠΕΤΡΟΣ").Type5000 = "H"
            Me.FyllaXartou("ΑΓΙΟΦΥΛΛΟΝ").Type5000 = "B"
            Me.FyllaXartou("ΑΓΝΑΝΤΑ").Type5000 = "B"
            Me.FyllaXartou("ΑΓΡΑΦΑ").Type5000 = "B"

            ' The list runs roughly in Greek alphabetical order, which makes it easy to find a
            ' name when adding or changing a code. This ordering is only a convenience: nothing in
            ' the method searches or relies on it.
            Me.FyllaXartou("ΑΓΡΙΝΙΟΝ").Type5000 = "H"
            Me.FyllaXartou("ΑΘΕΡΑΣ").Type5000 = "H"
            ' The three sheets sharing the first word "ΑΘΗΝΑΙ" are distinct keys, each with its
            ' own line. In this method all three happen to receive "H". A new sheet for the same
            ' place needs its own assignment line, because no pattern or prefix match is used.
            Me.FyllaXartou("ΑΘΗΝΑΙ - ΕΛΕΥΣΙΣ").Type5000 = "H"
            Me.FyllaXartou("ΑΘΗΝΑΙ - ΚΟΡΟΠΙΟΝ").Type5000 = "H"
            Me.FyllaXartou("ΑΘΗΝΑΙ - ΠΕΙΡΑΙΕΥΣ").Type5000 = "H"

            Me.FyllaXartou("ΑΘΩΣ").Type5000 = "B"
            Me.FyllaXartou("ΑΙΓΙΑΛΗ").Type5000 = "B"

            Me.FyllaXartou("ΑΙΓΙΟΝ").Type5000 = "H"

            Me.FyllaXartou("ΑΙΝΟΣ").Type5000 = "B"
            Me.FyllaXartou("ΑΙΣΥΜΗ").Type5000 = "B"

            Me.FyllaXartou("ΑΚΡΑ ΠΑΞΙΜΑΔΙ").Type5000 = "H"

            Me.FyllaXartou("ΑΛΕΞΑΝΔΡΕΙΑ").Type5000 = "B"

            Me.FyllaXartou("ΑΛΕΞΑΝΔΡΟΥΠΟΛΙΣ").Type5000 = "B"

            Me.FyllaXartou("ΑΛΕΥΡΑΔΑ").Type5000 = "H"
            Me.FyllaXartou("ΑΛΙΒΕΡΙΟΝ").Type5000 = "H"
            ' This entry and the one below it are not in strict alphabetical order. Because each
            ' assignment stands alone, swapping or reordering lines changes nothing. Nobody should
            ' rely on the order to check whether a name is already present.
            Me.FyllaXartou("ΑΛΟΝΝΗΣΟΣ").Type5000 = "H"
            Me.FyllaXartou("ΑΛΜΥΡΟΣ").Type5000 = "H"
            Me.FyllaXartou("ΑΜΑΛΙΑΣ").Type5000 = "H"

            Me.FyllaXartou("ΑΜΜΟΥΔΙΑ").Type5000 = "B"
            Me.FyllaXartou("ΑΜΟΡΓΟΣ").Type5000 = "B"

            Me.FyllaXartou("ΑΜΥΓΔΑΛΕΑ").Type5000 = "H"
            Me.FyllaXartou("ΑΜΦΙΚΛΕΙΑ").Type5000 = "H"
            Me.FyllaXartou("ΑΜΦΙΛΟΧΙΑ").Type5000 = "H"
            Me.FyllaXartou("ΑΜΦΙΣΣΑ").Type5000 = "H"
            Me.FyllaXartou("ΑΝΑΤΟΛΙΚΗ ΥΔΡΑ").Type5000 = "H"

            Me.FyllaXartou("ΑΝΔΡΟΣ").Type5000 = "B"
            Me.FyllaXartou("ΑΝΤΑΡΤΙΚΟΝ").Type5000 = "B"
            Me.FyllaXartou("ΑΝΤΙΚΥΘΗΡΑ").Type5000 = "B"

            Me.FyllaXartou("ΑΝΤΙΣΚΑΡΙΟΝ").Type5000 = "H"
            Me.FyllaXartou("ΑΝΩ ΒΙΑΝΝΟΣ").Type5000 = "H"
            Me.FyllaXartou("ΑΝΩΓΕΙΑ").Type5000 = "H"
            Me.FyllaXartou("ΑΡΑΧΩΒΑ").Type5000 = "H"
            Me.FyllaXartou("ΑΡΓΑΛΑΣΤΗ").Type5000 = "H"
            Me.FyllaXartou("ΑΡΓΟΣ").Type5000 = "H"

            ' Related names can receive different codes. "ΑΡΓΟΣ" above gets "H" while this entry
            ' gets "B", so a maintainer must read each line and never infer one entry's code from
            ' a similar name.
            Me.FyllaXartou("ΑΡΓΟΣ ΟΡΕΣΤΙΚΟΝ").Type5000 = "B"

            Me.FyllaXartou("ΑΡΓΟΣΤΟΛΙΟΝ").Type5000 = "H"
            Me.FyllaXartou("ΑΡΕΟΠΟΛΙΣ").Type5000 = "H"
            Me.FyllaXartou("ΑΡΝΑΙΑ").Type5000 = "B"
            Me.FyllaXartou("ΑΡΝΙΣΣΑ").Type5000 = "B"
            Me.FyllaXartou("ΑΡΤΑ").Type5000 = "B"
            Me.FyllaXartou("ΑΡΧΑΓΓΕΛΟΣ").Type5000 = "H"
            Me.FyllaXartou("ΑΣΤΑΚΟΣ").Type5000 = "H"
            Me.FyllaXartou("ΑΣΤΡΟΣ").Type5000 = "H"

            Me.FyllaXartou("ΑΣΤΥΠΑΛΑΙΑ").Type5000 = "B"
            Me.FyllaXartou("ΑΧΕΝΤΡΙΑΣ").Type5000 = "H"
            Me.FyllaXartou("ΑΧΛΑΔΟΧΩΡΙΟΝ").Type5000 = "B"

            Me.FyllaXartou("ΒΑΓΙΑ").Type5000 = "H"
            Me.FyllaXartou("ΒΑΡΘΟΛΟΜΙΟΝ").Type5000 = "H"

            Me.FyllaXartou("ΒΑΣΙΛΙΚΑ").Type5000 = "B"
            Me.FyllaXartou("ΒΑΣΙΛΙΚΟΝ").Type5000 = "B"

            Me.FyllaXartou("ΒΑΤΟΛΑΚΚΟΣ").Type5000 = "H"

            Me.FyllaXartou("ΒΕΒΕΛΝΤΟΣ").Type5000 = "B"
            Me.FyllaXartou("ΒΕΛΕΣΤΙΝΟΝ").Type5000 = "H"

            Me.FyllaXartou("ΒΕΡΟΙΑ").Type5000 = "B"
            Me.FyllaXartou("ΒΕΥΗ").Type5000 = "B"
            Me.FyllaXartou("ΒΙΤΟΛΙΤΣΕ").Type5000 = "B"

            Me.FyllaXartou("ΒΟΛΙΜΑΙ").Type5000 = "H"
            Me.FyllaXartou("ΒΟΛΙΣΣΟΣ").Type5000 = "H"
            Me.FyllaXartou("ΒΟΛΟΣ").Type5000 = "H"
            Me.FyllaXartou("ΒΟΝΙΤΣΑ").Type5000 = "H"
            Me.FyllaXartou("ΒΡΥΣΣΑΙ").Type5000 = "H"

            Me.FyllaXartou("ΒΥΡΣΙΝΗ").Type5000 = "B"
            ' This is a clear case where two parts of one place are coded differently. The part
            ' marked "(ΒΟΡΕΙΟ ΤΜΗΜΑ)" gets "H" while the next line, marked "(ΑΝΑΤΟΛ. ΤΜΗΜΑ)", gets
            ' "B". Any code that groups entries by the text before the bracket would therefore
            ' find mixed Type5000 values within one group.
            Me.FyllaXartou("ΓΑΥΡΙΟΝ (ΒΟΡΕΙΟ ΤΜΗΜΑ)").Type5000 = "H"
            Me.FyllaXartou("ΓΑΥΡΙΟΝ (ΑΝΑΤΟΛ. ΤΜΗΜΑ)").Type5000 = "B"

            Me.FyllaXartou("ΓΕΝΝΑΔΙΟΝ").Type5000 = "H"
            Me.FyllaXartou("ΓΕΡΟΛΙΜΗΝ").Type5000 = "H"

            Me.FyllaXartou("ΓΙΑΝΝΙΤΣΑ").Type5000 = "B"
            Me.FyllaXartou("ΓΚΟΡΙΤΣΑ").Type5000 = "H"
            Me.FyllaXartou("ΓΟΝΝΟΙ").Type5000 = "B"
            Me.FyllaXartou("ΓΟΥΜΕΡΟΝ").Type5000 = "H"

            Me.FyllaXartou("ΓΡΑΜΟΣ").Type5000 = "B"
            Me.FyllaXartou("ΓΡΕΒΕΝΑ").Type5000 = "B"

            Me.FyllaXartou("ΓΥΘΕΙΟΝ").Type5000 = "H"
            Me.FyllaXartou("ΔΑΦΝΗ").Type5000 = "H"

            Me.FyllaXartou("ΔΕΛΒΙΝΑΚΙΟΝ").Type5000 = "B"

            Me.FyllaXartou("ΔΕΡΒΕΝΙΟΝ").Type5000 = "H"
            Me.FyllaXartou("ΔΕΣΚΑΤΗ").Type5000 = "B"
            Me.FyllaXartou("ΔΕΣΠΟΤΙΚΟΝ").Type5000 = "B"
            Me.FyllaXartou("ΔΗΜΗΤΣΑΝΑ").Type5000 = "H"
            Me.FyllaXartou("ΔΙΔΥΜΟΤΕΙΧΟΝ").Type5000 = "B"
            Me.FyllaXartou("ΔΟΛΙΑΝΑ").Type5000 = "B"
            Me.FyllaXartou("ΔΟΜΟΚΟΣ").Type5000 = "H"
            Me.FyllaXartou("ΔΡΑΜΑ").Type5000 = "B"

            Me.FyllaXartou("ΔΥΤΙΚΗ ΗΡΑΚΛΕΙΑ").Type5000 = "B"

            Me.FyllaXartou("ΕΔΕΣΣΑ").Type5000 = "B"
            Me.FyllaXartou("ΕΛΑΣΣΩΝ").Type5000 = "B"
            Me.FyllaXartou("ΕΛΑΤΕΙΑ").Type5000 = "H"
            Me.FyllaXartou("ΕΜΠΩΝΑΣ").Type5000 = "H"
            Me.FyllaXartou("ΕΠΑΝΩ ΑΡΧΑΝΑΙ").Type5000 = "H"

            Me.FyllaXartou("ΕΠΑΝΟΜΗ").Type5000 = "B"
            Me.FyllaXartou("ΕΡΕΣΟΣ").Type5000 = "H"

            Me.FyllaXartou("ΕΡΜΟΥΠΟΛΙΣ").Type5000 = "B"
            Me.FyllaXartou("ΕΡΥΘΡΑΙ").Type5000 = "H"

            Me.FyllaXartou("ΕΥΖΩΝΟΙ").Type5000 = "B"
            Me.FyllaXartou("ΕΥΗΝΟΧΩΡΙΟΝ").Type5000 = "H"
            Me.FyllaXartou("ΕΥΞΕΙΝΟΥΠΟΛΙΣ").Type5000 = "H"
            Me.FyllaXartou("ΕΧΙΝΑΔΕΣ").Type5000 = "H"
            Me.FyllaXartou("ΕΧΙΝΟΣ").Type5000 = "B"

            Me.FyllaXartou("ΖΑΓΚΛΙΒΕΡΙΟΝ").Type5000 = "B"
            Me.FyllaXartou("ΖΑΓΟΡΑ").Type5000 = "H"

            Me.FyllaXartou("ΖΑΚΥΝΘΟΣ").Type5000 = "H"

            Me.FyllaXartou("ΗΡΑΚΛΕΙΟΝ").Type5000 = "H"

            Me.FyllaXartou("ΘΕΡΜΗ").Type5000 = "B"
            Me.FyllaXartou("ΘΕΡΜΟΝ").Type5000 = "H"
            Me.FyllaXartou("ΘΕΣΣΑΛΟΝΙΚΗ").Type5000 = "B"
            Me.FyllaXartou("ΘΗΒΑΙ").Type5000 = "H"

            Me.FyllaXartou("ΙΑΣΜΟΣ").Type5000 = "B"

            Me.FyllaXartou("ΙΕΡΑΠΕΤΡΑ").Type5000 = "H"
            Me.FyllaXartou("ΙΕΡΙΣΣΟΣ").Type5000 = "B"
            Me.FyllaXartou("ΙΘΑΚΗ").Type5000 = "H"

            Me.FyllaXartou("ΙΟΣ").Type5000 = "B"
            Me.FyllaXartou("ΙΣΤΙΑΙΑ").Type5000 = "H"
            Me.FyllaXartou("ΙΤΕΑ").Type5000 = "H"
            Me.FyllaXartou("ΙΩΑΝΝΙΝΑ").Type5000 = "B"
            Me.FyllaXartou("ΚΑΒΑΛΑ").Type5000 = "B"
            ' The bracketed second name is part of the key. A lookup using only "ΚΑΛΑΜΑΙ" or only
            ' "ΚΑΛΑΜΑΤΑ" is a different string and would not reach the entry this line sets.
            Me.FyllaXartou("ΚΑΛΑΜΑΙ (ΚΑΛΑΜΑΤΑ)").Type5000 = "H"

            Me.FyllaXartou("ΚΑΛΑΜΟΣ").Type5000 = "H"
            Me.FyllaXartou("ΚΑΛΑΜΙΤΣΙΟΝ").Type5000 = "B"
            Me.FyllaXartou("ΚΑΛΑΜΠΑΚΑ").Type5000 = "B"
            Me.FyllaXartou("ΚΑΛΑΝΔΡΑ").Type5000 = "B"

            Me.FyllaXartou("ΚΑΛΥΜΝΟΣ").Type5000 = "H"

            Me.FyllaXartou("ΚΑΝΑΛΛΑΚΙΟΝ").Type5000 = "B"
            Me.FyllaXartou("ΚΑΝΔΗΛΑ").Type5000 = "H"
            Me.FyllaXartou("ΚΑΠΑΡΕΛΛΙΟΝ").Type5000 = "H"
            Me.FyllaXartou("ΚΑΡΔΑΜΥΛΗ").Type5000 = "H"
            Me.FyllaXartou("ΚΑΡΔΑΜΟΣ").Type5000 = "B"
            Me.FyllaXartou("ΚΑΡΔΙΤΣΑ").Type5000 = "H"
            Me.FyllaXartou("ΚΑΡΙΤΣΑ").Type5000 = "B"
            Me.FyllaXartou("ΚΑΡΚΙΝΑΓΡΙΟΝ").Type5000 = "H"
            Me.FyllaXartou("ΚΑΡΟΥΣΑΔΕΣ").Type5000 = "B"

            Me.FyllaXartou("ΚΑΡΠΑΘΟΣ").Type5000 = "H"
            Me.FyllaXartou("ΚΑΡΠΕΝΗΣΙΟΝ").Type5000 = "H"
            Me.FyllaXartou("ΚΑΡΥΑΙ").Type5000 = "B"
            Me.FyllaXartou("ΚΑΡΥΣΤΟΣ").Type5000 = "H"
            Me.FyllaXartou("ΚΑΣΣΑΝΔΡΕΙΑ").Type5000 = "B"
            Me.FyllaXartou("ΚΑΣΤΑΝΕΑ").Type5000 = "B"
            Me.FyllaXartou("ΚΑΣΤΑΝΟΥΣΣΑ").Type5000 = "B"

            ' This is another key with a bracketed alternative. The whole string, including the
            ' space before the bracket, must match the stored key for the assignment to reach the
            ' intended entry.
            Me.FyllaXartou("ΚΑΣΤΕΛΛΙΟΝ (ΚΙΣΣΑΜΟΣ)").Type5000 = "H"

            Me.FyllaXartou("ΚΑΣΤΟΡΙΑ").Type5000 = "B"

            Me.FyllaXartou("ΚΑΤΕΡΙΝΗ").Type5000 = "B"
            Me.FyllaXartou("ΚΑΤΩ ΝΕΥΡΟΚΟΠΙΟΝ").Type5000 = "B"
            Me.FyllaXartou("ΚΑΤΩ ΧΩΡΙΟΝ").Type5000 = "H"
            Me.FyllaXartou("ΚΑΤΩ ΦΙΓΑΛΕΙΑ").Type5000 = "H"
            Me.FyllaXartou("ΚΕΡΚΙΝΗ").Type5000 = "B"

            Me.FyllaXartou("ΚΕΡΚΥΡΑ").Type5000 = "B"
            Me.FyllaXartou("ΚΕΡΤΕΖΗ").Type5000 = "H"

            Me.FyllaXartou("ΚΕΦΑΛΟΣ").Type5000 = "H"
            Me.FyllaXartou("ΚΗΦΙΣΙΑ").Type5000 = "H"
            Me.FyllaXartou("ΚΙΛΚΙΣ").Type5000 = "B"
            Me.FyllaXartou("ΚΙΜΩΛΟΣ").Type5000 = "B"
            Me.FyllaXartou("ΚΛΕΠΑ").Type5000 = "H"
            Me.FyllaXartou("ΚΛΗΜΑΤΙΑ").Type5000 = "B"
            Me.FyllaXartou("ΚΝΙΔΗ").Type5000 = "B"
            Me.FyllaXartou("ΚΟΖΑΝΗ").Type5000 = "B"
            Me.FyllaXartou("ΚΟΛΙΝΔΡΟΣ").Type5000 = "B"
            Me.FyllaXartou("ΚΟΛΛΙΝΑΙ").Type5000 = "H"
            Me.FyllaXartou("ΚΟΜΟΤΗΝΗ").Type5000 = "B"

            Me.FyllaXartou("ΚΟΝΙΤΣΑ").Type5000 = "B"

            Me.FyllaXartou("ΚΟΝΤΑΡΙΩΤΙΣΣΑ").Type5000 = "B"
            Me.FyllaXartou("ΚΟΡΙΝΘΟΣ").Type5000 = "H"
            Me.FyllaXartou("ΚΟΡΥΤΣΑ").Type5000 = "B"
            Me.FyllaXartou("ΚΟΡΩΝΗ").Type5000 = "H"
            Me.FyllaXartou("ΚΟΥΦΑΛΙΑ").Type5000 = "B"
            Me.FyllaXartou("ΚΡΗΝΙΔΕΣ").Type5000 = "B"
            ' Every entry of the ΚΑ to ΚΥ run above has been assigned individually. When a single
            ' letter gets a run of "B" or "H" values, that is only how the list reads. No rule
            ' derives one from another.
            Me.FyllaXartou("ΚΥΘΗΡΑ").Type5000 = "H"

            Me.FyllaXartou("ΚΥΜΗ").Type5000 = "H"
            Me.FyllaXartou("ΚΥΠΑΡΙΣΣΙΑ").Type5000 = "H"
            Me.FyllaXartou("ΚΥΡΑ ΠΑΝΑΓΙΑ").Type5000 = "H"
            Me.FyllaXartou("ΚΩΣ").Type5000 = "H"

            Me.FyllaXartou("ΛΑΜΙΑ").Type5000 = "H"

            Me.FyllaXartou("ΛΑΡΙΣΑ").Type5000 = "B"
            Me.FyllaXartou("ΛΑΡΥΜΝΑ").Type5000 = "H"
            Me.FyllaXartou("ΛΑΥΡΙΟΝ").Type5000 = "H"

            Me.FyllaXartou("ΛΑΧΑΝΑΣ").Type5000 = "B"
            Me.FyllaXartou("ΛΕΒΑΔΕΙΑ").Type5000 = "H"
            Me.FyllaXartou("ΛΕΚΑΝΗ").Type5000 = "B"
            Me.FyllaXartou("ΛΕΟΝΤΑΡΙΟΝ").Type5000 = "H"
            Me.FyllaXartou("ΛΕΡΟΣ").Type5000 = "B"
            Me.FyllaXartou("ΛΕΥΚΑΣ").Type5000 = "H"
            Me.FyllaXartou("ΛΕΥΚΙΜΜΗ").Type5000 = "B"
            Me.FyllaXartou("ΛΕΩΝΙΔΙΟΝ").Type5000 = "H"

            Me.FyllaXartou("ΛΙΑΠΑΔΕΣ").Type5000 = "B"
            Me.FyllaXartou("ΛΙΒΑΔΕΡΟΝ").Type5000 = "B"
            Me.FyllaXartou("ΛΙΒΑΔΙΟΝ").Type5000 = "B"
            Me.FyllaXartou("ΛΙΒΑΝΑΤΑΙ").Type5000 = "H"
            Me.FyllaXartou("ΛΙΔΟΡΙΚΙΟΝ").Type5000 = "H"
            Me.FyllaXartou("ΛΙΜΝΗ").Type5000 = "H"
            Me.FyllaXartou("ΛΙΤΟΧΩΡΟΝ").Type5000 = "B"
            Me.FyllaXartou("ΛΟΥΤΡΑ ΕΛΕΥΘΕΡΙΩΝ").Type5000 = "B"
            Me.FyllaXartou("ΛΥΓΟΥΡΙΟΝ").Type5000 = "H"
            Me.FyllaXartou("ΜΑΡΩΝΙΑ").Type5000 = "B"

            Me.FyllaXartou("ΜΑΥΡΟΒΟΥΝΙΟΝ").Type5000 = "H"
            Me.FyllaXartou("ΜΕΓΑ ΔΕΡΕΙΟΝ").Type5000 = "B"
            Me.FyllaXartou("ΜΕΓΑΛΟΥΠΟΛΙΣ").Type5000 = "H"
            Me.FyllaXartou("ΜΕΓΑΡΑ").Type5000 = "H"
            Me.FyllaXartou("ΜΕΔΟΥΣΑ").Type5000 = "B"
            Me.FyllaXartou("ΜΕΘΑΝΑ").Type5000 = "H"
            Me.FyllaXartou("ΜΕΛΑΜΠΕΣ").Type5000 = "H"
            Me.FyllaXartou("ΜΕΛΙΓΑΛΑΣ").Type5000 = "H"
            Me.FyllaXartou("ΜΕΣΗ").Type5000 = "B"
            Me.FyllaXartou("ΜΕΣΟΛΟΓΓΙΟΝ").Type5000 = "H"
            Me.FyllaXartou("ΜΕΣΟΠΟΤΑΜΙΑ").Type5000 = "B"
            Me.FyllaXartou("ΜΕΣΟΧΩΡΙΟΝ").Type5000 = "B"
            Me.FyllaXartou("ΜΕΣΤΑ").Type5000 = "H"
            Me.FyllaXartou("ΜΕΤΑΞΑΔΕΣ").Type5000 = "B"
            Me.FyllaXartou("ΜΕΤΣΟΒΟΝ").Type5000 = "B"
            Me.FyllaXartou("ΜΗΘΥΜΝΑ").Type5000 = "H"
            Me.FyllaXartou("ΜΗΛΟΣ").Type5000 = "B"
            Me.FyllaXartou("ΜΟΛΑΟΙ").Type5000 = "H"
            Me.FyllaXartou("ΜΟΥΝΔΡΟΣ").Type5000 = "B"
            Me.FyllaXartou("ΜΟΥΖΑΚΙΟΝ").Type5000 = "B"
            Me.FyllaXartou("ΜΟΧΟΣ").Type5000 = "H"
            Me.FyllaXartou("ΜΠΟΡΟΒΑ").Type5000 = "B"
            Me.FyllaXartou("ΜΥΚΟΝΟΣ").Type5000 = "B"

            Me.FyllaXartou("ΜΥΡΙΝΑ").Type5000 = "H"
            Me.FyllaXartou("ΜΥΡΟΦΥΛΛΟΝ").Type5000 = "B"
            Me.FyllaXartou("ΜΥΤΙΚΑΣ").Type5000 = "B"
            Me.FyllaXartou("ΜΥΤΙΛΗΝΗ").Type5000 = "H"
            Me.FyllaXartou("ΝΑΞΟΣ").Type5000 = "B"
            Me.FyllaXartou("ΝΑΥΠΑΚΤΟΣ").Type5000 = "H"
            Me.FyllaXartou("ΝΑΥΠΛΙΟΝ").Type5000 = "H"
            Me.FyllaXartou("ΝΕΑ ΜΑΝΟΛΑΣ").Type5000 = "H"
            ' The key mixes a name with a bracketed alternative. It is handled exactly like the
            ' plain names: one exact-string lookup followed by one assignment.
            Me.FyllaXartou("ΝΕΑ ΨΑΡΑ (ΕΡΕΤΡΕΙΑ)").Type5000 = "H"
            Me.FyllaXartou("ΝΕΑΠΟΛΙΣ").Type5000 = "H"
            Me.FyllaXartou("ΝΕΜΕΑ").Type5000 = "H"
            Me.FyllaXartou("ΝΕΟΝ ΚΑΡΛΟΒΑΣΙΟΝ").Type5000 = "H"
            Me.FyllaXartou("ΝΕΟΝ ΠΕΤΡΙΤΣΙΟΝ").Type5000 = "B"
            Me.FyllaXartou("ΝΕΣΤΟΡΙΟΝ").Type5000 = "B"
            ' Several keys start with "ΝΗΣΟΣ" or "ΝΗΣΟΙ" followed by a space. That prefix is part
            ' of the lookup string, so the entry cannot be reached by the bare name that follows
            ' it. These keys are listed in their own alphabetical run, separate from the
            ' unprefixed names around them.
            Me.FyllaXartou("ΝΗΣΟΣ ΑΓ.ΕΥΣΤΡΑΤΙΟΣ").Type5000 = "H"
            Me.FyllaXartou("ΝΗΣΟΣ ΑΝΑΦΗ").Type5000 = "B"
            Me.FyllaXartou("ΝΗΣΟΣ ΑΤΟΚΟΣ").Type5000 = "H"
            Me.FyllaXartou("ΝΗΣΟΣ ΓΑΥΔΟΣ").Type5000 = "H"
            ' "ΝΗΣΟΙ" and "ΝΗΣΟΣ" are different prefixes, and each key uses whichever was stored.
            ' Changing one into the other changes which entry is looked up.
            Me.FyllaXartou("ΝΗΣΟΙ ΔΙΟΝΥΣΑΔΕΣ").Type5000 = "H"
            Me.FyllaXartou("ΝΗΣΟΣ ΘΑΣΟΣ").Type5000 = "B"
            Me.FyllaXartou("ΝΗΣΟΣ ΘΗΡΑ").Type5000 = "B"
            Me.FyllaXartou("ΝΗΣΟΣ ΚΑΣΟΣ").Type5000 = "H"
            Me.FyllaXartou("ΝΗΣΟΣ ΚΕΑ").Type5000 = "H"
            Me.FyllaXartou("ΝΗΣΟΣ ΚΥΘΝΟΣ").Type5000 = "B"
            Me.FyllaXartou("ΝΗΣΟΙ ΛΕΒΙΘΑ").Type5000 = "B"

            ' The "ΝΗΣΟΣ" and "ΝΗΣΟΙ" run mixes both codes. Here "H" follows a "B", so the prefix
            ' says nothing about the Type5000 value.
            Me.FyllaXartou("ΝΗΣΟΣ ΝΙΣΥΡΟΣ").Type5000 = "H"

            Me.FyllaXartou("ΝΗΣΟΙ ΠΑΞΟΙ").Type5000 = "B"
            Me.FyllaXartou("ΝΗΣΟΣ ΠΑΤΜΟΣ").Type5000 = "B"
            Me.FyllaXartou("ΝΗΣΟΣ ΡΗΝΕΙΑ").Type5000 = "B"
            Me.FyllaXartou("ΝΗΣΟΣ ΣΑΜΟΘΡΑΚΗ").Type5000 = "B"
            Me.FyllaXartou("ΝΗΣΟΣ ΣΕΡΙΦΟΣ").Type5000 = "B"
            Me.FyllaXartou("ΝΗΣΟΣ ΣΙΦΝΟΣ").Type5000 = "B"
            Me.FyllaXartou("ΝΗΣΟΙ ΣΚΑΝΤΣΟΥΡΑ").Type5000 = "H"
            Me.FyllaXartou("ΝΗΣΟΙ ΣΟΦΡΑΝΑ").Type5000 = "B"

            Me.FyllaXartou("ΝΗΣΟΣ ΣΥΜΗ").Type5000 = "H"

            Me.FyllaXartou("ΝΗΣΟΣ ΣΥΡΝΑ").Type5000 = "B"

            Me.FyllaXartou("ΝΗΣΟΣ ΣΧΙΖΑ").Type5000 = "H"

            Me.FyllaXartou("ΝΗΣΟΣ ΤΗΛΟΣ").Type5000 = "H"

            Me.FyllaXartou("ΝΙΚΗΣΙΑΝΗ").Type5000 = "B"
            Me.FyllaXartou("ΝΙΚΗΤΑΣ").Type5000 = "B"
            Me.FyllaXartou("ΝΤΕΒΙΝ").Type5000 = "B"
            Me.FyllaXartou("ΝΤΟΣΠΑΤ").Type5000 = "B"
            Me.FyllaXartou("ΝΥΜΦΑΙ").Type5000 = "B"

            Me.FyllaXartou("ΞΑΝΘΗ").Type5000 = "B"

            Me.FyllaXartou("ΞΗΡΟΚΑΜΠΙΟΝ").Type5000 = "H"
            Me.FyllaXartou("ΞΥΛΑΓΑΝΗ").Type5000 = "B"

            Me.FyllaXartou("ΞΥΛΟΚΑΣΤΡΟΝ").Type5000 = "H"

            Me.FyllaXartou("ΟΛΥΜΠΙΑ").Type5000 = "H"
            Me.FyllaXartou("ΟΛΥΜΠΟΣ ΚΑΡΠΑΘΟΥ").Type5000 = "H"
            Me.FyllaXartou("ΟΡΕΣΤΙΑΣ").Type5000 = "B"

            Me.FyllaXartou("ΟΡΜΕΝΙΟΝ").Type5000 = "B"

            Me.FyllaXartou("ΠΑΛΑΙΚΑΣΤΡΟΝ").Type5000 = "H"
            Me.FyllaXartou("ΠΑΛΑΙΟΧΩΡΑ").Type5000 = "H"
            Me.FyllaXartou("ΠΑΛΙΟΥΡΙΟΝ").Type5000 = "B"

            Me.FyllaXartou("ΠΑΝΑΓΙΑ ΑΓΙΑΣ").Type5000 = "B"
            Me.FyllaXartou("ΠΑΝΑΓΙΑ").Type5000 = "B"

            Me.FyllaXartou("ΠΑΠΠΑΔΑΤΑΙ").Type5000 = "B"
            Me.FyllaXartou("ΠΑΠΠΑΔΙΑΝΙΚΑ").Type5000 = "H"

            Me.FyllaXartou("ΠΑΡΑΛΙΟΝ ΑΣΤΡΟΣ").Type5000 = "H"
            Me.FyllaXartou("ΠΑΡΑΝΕΣΤΙΟΝ").Type5000 = "B"
            Me.FyllaXartou("ΠΑΡΑΜΥΘΙΑ").Type5000 = "B"

            ' "ΠΑΡΟΣ" is placed before "ΠΑΡΓΑ", out of alphabetical sequence. This has no effect
            ' on the result, because each line sets only its own entry.
            Me.FyllaXartou("ΠΑΡΟΣ").Type5000 = "B"
            Me.FyllaXartou("ΠΑΡΓΑ").Type5000 = "B"
            Me.FyllaXartou("ΠΑΤΡΑΙ").Type5000 = "H"

            Me.FyllaXartou("ΠΕΛΑΣΓΙΑ").Type5000 = "H"
            Me.FyllaXartou("ΠΕΝΤΑΛΟΦΟΣ").Type5000 = "B"
            Me.FyllaXartou("ΠΕΠΛΟΣ").Type5000 = "B"
            Me.FyllaXartou("ΠΕΡΑΜΑ").Type5000 = "H"
            Me.FyllaXartou("ΠΕΡΑΧΩΡΑ").Type5000 = "H"
            Me.FyllaXartou("ΠΕΡΙΒΟΛΙΑ").Type5000 = "H"
            Me.FyllaXartou("ΠΕΤΑΣ").Type5000 = "B"

            Me.FyllaXartou("ΠΗΛΙΟΝ").Type5000 = "H"
            Me.FyllaXartou("ΠΙΣΩ ΜΕΡΙΑ").Type5000 = "B"
            Me.FyllaXartou("ΠΛΑΚΑ").Type5000 = "H"
            Me.FyllaXartou("ΠΛΑΤΑΝΙΣΤΟΣ").Type5000 = "H"
            Me.FyllaXartou("ΠΛΑΤΥ").Type5000 = "B"
            Me.FyllaXartou("ΠΛΑΤΥΚΑΜΠΟΣ").Type5000 = "B"
            Me.FyllaXartou("ΠΛΩΜΑΡΙΟΝ").Type5000 = "H"
            Me.FyllaXartou("ΠΟΛΙΧΝΙΤΟΣ").Type5000 = "H"
            Me.FyllaXartou("ΠΟΛΥΓΥΡΟΣ").Type5000 = "B"

            Me.FyllaXartou("ΠΟΝΤΓΚΟΡΙ").Type5000 = "B"

            Me.FyllaXartou("ΠΟΡΟΙΑ").Type5000 = "B"
            Me.FyllaXartou("ΠΟΤΑΜΟΙ").Type5000 = "B"
            ' The two parts of "ΠΟΤΑΜΟΣ" are separate keys that both get "H" here. Compare
            ' "ΓΑΥΡΙΟΝ" above, where the parts differ. Keeping split sheets consistent is done
            ' entirely by the individual lines.
            Me.FyllaXartou("ΠΟΤΑΜΟΣ (ΒΟΡΕΙΟ ΤΜΗΜΑ)").Type5000 = "H"
            Me.FyllaXartou("ΠΟΤΑΜΟΣ (ΝΟΤΙΟ ΤΜΗΜΑ)").Type5000 = "H"
            Me.FyllaXartou("ΠΡΑΜΑΝΤΑ").Type5000 = "B"
            Me.FyllaXartou("ΠΡΟΜΑΧΟΙ").Type5000 = "B"
            Me.FyllaXartou("ΠΡΟΣΟΤΣΑΝΗ").Type5000 = "B"

            Me.FyllaXartou("ΠΤΟΛΕΜΑΙΣ").Type5000 = "B"

            Me.FyllaXartou("ΠΥΘΙΟΝ").Type5000 = "B"
            Me.FyllaXartou("ΠΥΛΟΣ").Type5000 = "H"
            Me.FyllaXartou("ΠΥΡΓΟΙ").Type5000 = "B"
            Me.FyllaXartou("ΠΥΡΓΟΣ").Type5000 = "H"

            Me.FyllaXartou("ΠΩΓΩΝΙΑΝΗ").Type5000 = "B"
            Me.FyllaXartou("ΡΑΠΤΟΠΟΥΛΟΝ").Type5000 = "B"
            Me.FyllaXartou("ΡΑΦΗΝΑ").Type5000 = "H"
            Me.FyllaXartou("ΡΑΨΑΝΗ").Type5000 = "B"
            Me.FyllaXartou("ΡΕΘΥΜΝΟΝ").Type5000 = "H"
            Me.FyllaXartou("ΡΕΙΧΕΑ").Type5000 = "H"
            Me.FyllaXartou("ΡΙΖΙΑ").Type5000 = "B"
            Me.FyllaXartou("ΡΟΔΟΛΙΘΟΣ").Type5000 = "B"
            Me.FyllaXartou("ΡΟΔΟΣ").Type5000 = "H"

            Me.FyllaXartou("ΣΑΓΙΑΔΑ").Type5000 = "B"
            Me.FyllaXartou("ΣΑΜΟΣ").Type5000 = "H"
            Me.FyllaXartou("ΣΑΠΑΙ").Type5000 = "B"

            Me.FyllaXartou("ΣΕΛΛΙΑ").Type5000 = "H"
            ' Names that look similar can still have distinct keys and codes. For example,
            ' "ΣΕΡΡΑΙ" and "ΣΕΛΛΙΑ" each have their own line with different values.
            Me.FyllaXartou("ΣΕΡΡΑΙ").Type5000 = "B"
            Me.FyllaXartou("ΣΗΤΕΙΑ").Type5000 = "H"
            Me.FyllaXartou("ΣΙΑΤΙΣΤΑ").Type5000 = "B"
            Me.FyllaXartou("ΣΙΔΗΡΟΚΑΣΤΡΟΝ").Type5000 = "B"
            Me.FyllaXartou("ΣΙΚΙΝΟΣ").Type5000 = "B"
            Me.FyllaXartou("ΣΙΤΟΧΩΡΙΟΝ").Type5000 = "B"

            Me.FyllaXartou("ΣΚΙΑΘΟΣ").Type5000 = "H"
            Me.FyllaXartou("ΣΚΟΠΕΛΟΣ").Type5000 = "H"

            Me.FyllaXartou("ΣΚΡΑ").Type5000 = "B"
            Me.FyllaXartou("ΣΚΥΡΟΣ").Type5000 = "H"
            Me.FyllaXartou("ΣΜΟΛΓΙΑΝ").Type5000 = "B"
            Me.FyllaXartou("ΣΟΥΦΛΙΟΝ").Type5000 = "B"
            Me.FyllaXartou("ΣΟΦΑΔΕΣ").Type5000 = "H"
            Me.FyllaXartou("ΣΟΦΙΚΟΝ").Type5000 = "H"
            Me.FyllaXartou("ΣΟΧΟΣ").Type5000 = "B"
            Me.FyllaXartou("ΣΠΑΡΤΗ").Type5000 = "H"
            Me.FyllaXartou("ΣΠΕΡΧΕΙΑΣ").Type5000 = "H"
            Me.FyllaXartou("ΣΠΕΤΣΑΙ").Type5000 = "H"
            Me.FyllaXartou("ΣΠΕΤΣΟΠΟΥΛΑ").Type5000 = "H"
            Me.FyllaXartou("ΣΤΑΥΡΟΣ").Type5000 = "B"
            Me.FyllaXartou("ΣΤΕΝΗ ΔΙΡΦΥΟΣ").Type5000 = "H"
            Me.FyllaXartou("ΣΤΡΑΤΟΝΙΚΗ").Type5000 = "B"
            Me.FyllaXartou("ΣΤΥΛΙΣ").Type5000 = "H"
            Me.FyllaXartou("ΣΥΚΕΑ").Type5000 = "B"
            Me.FyllaXartou("ΣΥΚΗ").Type5000 = "H"
            Me.FyllaXartou("ΣΧΟΙΝΟΥΣΑ").Type5000 = "B"
            Me.FyllaXartou("ΤΗΝΟΣ").Type5000 = "B"
            ' Assignments continue without any check that the value actually changed. Running the
            ' method on entries that already hold these codes simply rewrites the same values.
            Me.FyllaXartou("ΤΡΙΚΑΛΑ").Type5000 = "B"
            Me.FyllaXartou("ΤΡΙΠΟΛΙΣ").Type5000 = "H"
            Me.FyllaXartou("ΤΡΟΠΑΙΑ").Type5000 = "H"
            Me.FyllaXartou("ΤΣΕΠΕΛΟΒΟΝ").Type5000 = "B"
            Me.FyllaXartou("ΤΥΜΠΑΚΙΟΝ").Type5000 = "H"
            Me.FyllaXartou("ΥΔΡΑ").Type5000 = "H"
            Me.FyllaXartou("ΦΑΡΚΑΔΩΝ").Type5000 = "B"
            Me.FyllaXartou("ΦΑΡΣΑΛΑ").Type5000 = "H"
            Me.FyllaXartou("ΦΕΡΑΙ").Type5000 = "B"
            Me.FyllaXartou("ΦΙΛΙΑΤΑΙ").Type5000 = "B"
            Me.FyllaXartou("ΦΙΛΙΑΤΡΑ").Type5000 = "H"
            Me.FyllaXartou("ΦΙΛΟΤΙΟΝ").Type5000 = "B"
            Me.FyllaXartou("ΦΛΩΡΙΝΑ").Type5000 = "B"
            Me.FyllaXartou("ΦΟΛΕΓΑΝΔΡΟΣ").Type5000 = "B"
            Me.FyllaXartou("ΦΟΥΡΝΑ").Type5000 = "H"
            Me.FyllaXartou("ΦΟΥΡΝΟΙ").Type5000 = "H"
            Me.FyllaXartou("ΦΡΑΓΚΙΣΤΑ").Type5000 = "H"
            Me.FyllaXartou("ΧΑΛΑΝΔΡΙΤΣΑ").Type5000 = "H"
            Me.FyllaXartou("ΧΑΛΚΗ").Type5000 = "H"
            Me.FyllaXartou("ΧΑΛΚΙΣ").Type5000 = "H"
            Me.FyllaXartou("ΧΑΝΙΑ").Type5000 = "H"
            Me.FyllaXartou("ΧΕΡΣΟΝ").Type5000 = "B"
            ' The two sheets whose keys begin "ΧΙΟΣ -" are written with a space on each side of
            ' the dash, matching the other dash-separated keys in the list. Both receive "H".
            Me.FyllaXartou("ΧΙΟΣ - ΒΡΟΝΤΑΔΟΣ").Type5000 = "H"
            Me.FyllaXartou("ΧΙΟΣ - ΘΥΜΙΑΝΑ").Type5000 = "H"
            Me.FyllaXartou("ΧΡΥΣΟΥΠΟΛΙΣ").Type5000 = "B"
            Me.FyllaXartou("ΨΑΡΑ").Type5000 = "H"
            Me.FyllaXartou("ΨΑΧΝΑ").Type5000 = "H"

            ' This entry sits after the alphabetical run instead of among the other "ΝΗΣΟΣ" keys.
            ' Its position changes nothing, because the assignments are independent. It is still
            ' the last line, so it overwrites any earlier Type5000 value for this key before the
            ' method returns.
            Me.FyllaXartou("ΝΗΣΟΣ ΜΕΓΙΣΤΗ").Type5000 = "B"

        End Sub
    End Class

End Class
End Namespace
