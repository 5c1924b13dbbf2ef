' Maps a numeric message index to an English user-interface text: prompts, error notices, labels,
' help paragraphs and statistics captions. messa1 resolves indexes below 1300 through one Select
' Case and passes any index of 1300 or more, with the same style argument, to messa2. Most entries
' are fixed literals. Several are assembled at call time from module fields of PRINCIPZ, REGRESSI
' and LINRELAT, or from calls to infarb and mess, so those fields must hold the wanted values
' before the text is requested. An index that reaches no assignment yields an empty string.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports System.Drawing.Color
Imports Microsoft.VisualBasic.PowerPacks
Partial Module MESSAGIZ
	''' <summary>
	''' ind selects the message: values from 600 to 1251 are resolved here and values of 1300 or
	''' above are passed on, so callers use one entry point for both ranges. stil is an optional
	''' Short that defaults to 0. This function never tests it; it only forwards it to infarb, to
	''' messa2 and to two of the mess calls. The result is built fresh on each call, so a dynamic
	''' entry always reflects what the referenced module fields hold at that moment.
	''' </summary>
	Public Function messa1(ByVal ind As Short, Optional ByVal stil As Short = 0) As String
		' msg is the single result slot. Every branch below either assigns it once or leaves it
		' untouched, and the Return at the end hands back whatever it holds.
		Dim msg As String
		' Starting from the empty string is what gives unmatched indexes their result. An ind
		' below 600, a negative ind (Short allows down to -32768), a value from 1252 to 1299, or a
		' label with no assignment falls through the Select and returns "" rather than Nothing.
		msg = ""
		' The split is purely numeric. For example ind = 1251 returns the last text in the Select
		' below, while ind = 1300 is answered only by messa2 and the Select is never evaluated.
		' Raising or lowering 1300 changes which indexes this Select can ever see.
		If ind >= 1300 Then
			' stil is forwarded unchanged, so a caller's styling argument travels with the index
			' whichever range it falls into. messa2's result becomes the return value as is, with
			' no further processing here.
			msg = messa2(ind, stil)
		Else
			' The case labels are single integer constants running upward from 600 to 1251. Each
			' value appears once, so although Select Case takes the first matching label, the
			' order of the labels does not change the outcome. Because ind is a Short, matching is
			' exact and no rounding is involved.
			Select Case ind
				' Entries 600 to 608 are labels for entering x and y values and their criteria.
				' Several end in ':' or '=' and contain no value of their own.
				Case 600 : msg = "Number of values y :"
				Case 601 : msg = "value x"
				Case 602 : msg = "value y"
				' 603 and 604 are two fragments of one phrase. 603 ends with 'criterium x=' and
				' 604 begins with 'criterium y=', so each carries its own label and neither
				' includes the numbers.
				Case 603 : msg = "quantity in sample criterium x="
				Case 604 : msg = "criterium y="
				Case 605 : msg = "Quantity entry"
				Case 606 : msg = "values x : explanatory variable"
				Case 607 : msg = "values y : explained variable"
				Case 608 : msg = "quantities for the criterium yi="
				' One string holds both regression forms, y=ax+b and x=ay+b, separated by spaced
				' dashes, so both headings come back from a single index.
				Case 609 : msg = "coefficients of the function y=ax+b   -   coefficients of the function x=ay+b"
				Case 610 : msg = "central value of the 'a' coefficient :"
				Case 611 : msg = "central value of the constant :"
				Case 612 : msg = "value of regression coefficient :"
				' Begins with '; ' and ends with a space, so it is a connector between other texts
				' rather than a standalone sentence.
				Case 613 : msg = "; line : "
				Case 614 : msg = "Enter the file name in the following dialog box "
				Case 615 : msg = "do you want to edit the values of criteria x or y (enter x or y) ?"
				Case 616 : msg = "enter the serial number of the criteria x to modify"
				Case 617 : msg = "enter the serial number of the criteria y to modify "
				Case 618 : msg = "You wish to edit one of the following values concerning the curve :"
				Case 619 : msg = "the point belongs to the curve :"
				' The padding spaces before the colon are part of the literal and are returned
				' unchanged.
				Case 620 : msg = "it is the point n°              :"
				Case 621 : msg = "of this curve"
				Case 622 : msg = "This is an edition module for data and parameters"
				Case 623 : msg = "set for a graph or for data analysed in statistic modules."
				Case 624 : msg = "abscissa of the point :"
				Case 625 : msg = "ordinate value of the record :"
				Case 626 : msg = "End of coordinates edition"
				Case 627 : msg = "Parameters to edit are they :"
				Case 628 : msg = "weight, number of points, name, shift of abscissae"
				' Only the parenthesised default note goes through infarb, together with the
				' number 255 and the caller's stil. The plain '(answer ...' text comes first, and
				' infarb's result is appended verbatim after it. The returned text therefore
				' depends on stil only through that call.
				Case 629 : msg = "(answer 'o' or 'n', " & infarb("no by default)", 255, stil)
				' In 630, 632 and 633 the label plus its dots is padded to a width of 25
				' characters before ' : ': for example 'weight' is 6 letters plus 19 dots, and
				' 'name' is 4 letters plus 21 dots. Each of 630 to 634 ends with ': ', so a value
				' can follow directly.
				Case 630 : msg = "number of points......... : "
				Case 631 : msg = "enter a number from 1 to : "
				Case 632 : msg = "weight................... : "
				Case 633 : msg = "name..................... : "
				Case 634 : msg = "shift of abscissae ....... : "
				Case 635 : msg = "Enter the new value."
				Case 636 : msg = " The present value of :"
				Case 637 : msg = "in the curve :"
				Case 638 : msg = "is :"
				Case 639 : msg = "Is there another parameter of the curve "
				Case 640 : msg = "to edit"
				Case 641 : msg = "are other curves to be edited ?"
				Case 642 : msg = "Do you want to update the file  ?"
				Case 643 : msg = "Is there another parameter to edit ?"
				Case 644 : msg = "Are other parameters to edit ?"
				' mess(62, 1) is appended directly after the question mark with no separator. The
				' style argument here is the fixed value 1, not stil, so this suffix does not vary
				' with the caller's stil. 648 and 1200 use the same pattern.
				Case 645 : msg = "Do you want to edit comments ?" & mess(62, 1)
				Case 646 : msg = "continue by 'ok'"
				Case 647 : msg = "Here is the color defined for the curve : "
				Case 648 : msg = "Do you want to change this color ?" & mess(62, 1)
				Case 649 : msg = "color n° :  "
				Case 650 : msg = "Enter your new text"
				Case 651 : msg = "First line to edit"
				Case 652 : msg = "serial number of lines"
				Case 653 : msg = "Last line to edit"
				Case 654 : msg = "Do you want to edit parameters (p), criteriae (c), or values (v) ?"
				Case 655 : msg = "value of criterium y :"
				Case 656 : msg = "value of criterium x :"
				Case 657 : msg = "values for criteria :   x, :"
				Case 658 : msg = "(serial number (=x), in the line (=y);"
				Case 659 : msg = "period value :"
				Case 660 : msg = "printer"
				Case 661 : msg = "named :"
				Case 662 : msg = "number of points :"
				Case 663 : msg = "shift of abscissae :"
				Case 664 : msg = "point number of the record :"
				Case 665 : msg = "curve number of the record :"
				Case 666 : msg = "enter the new data"
				' 667 and 668 begin with ' : ', so they read as suffixes to some preceding text
				' rather than as complete messages.
				Case 667 : msg = " : 'resume' attempted following line"
				Case 668 : msg = " : unexpected error"
				Case 669 : msg = "how many curves do you want to add ?"
				Case 670 : msg = "new curve number :  "
				Case 671 : msg = "new curve :"
				Case 672 : msg = "Is there other points concerning curve :"
				Case 673 : msg = "weight, new curve :"
				' The allowed color numbers, 0 to 6 and 8 to 14, are stated only in the text;
				' nothing here checks a color number. 675 is the matching retry text.
				Case 674 : msg = "color, new curve (number between 0 to 6 and 8 to 14) :"
				Case 675 : msg = "error color number, please enter it again"
				Case 676 : msg = "enter the name of the new curve :"
				Case 677 : msg = "to which curve do you want to add data ?"
				Case 678 : msg = "new point"
				Case 679 : msg = "curve number :"
				Case 680 : msg = "Is there other points to add concerning curve : "
				Case 681 : msg = "Is there data to add to other curves ? "
				Case 682 : msg = "End of add of data module"
				Case 683 : msg = "What is the position of the record to add (order number of the record once inserted)"
				Case 684 : msg = "It will be the point"
				Case 685 : msg = "Enter a new position, if you enter 0, this will stop the program"
				Case 686 : msg = "Do you confirm that you want to add a point to the curve :"
				Case 687 : msg = "Your choices are not clear enough, please recommence"
				' 688 and 689 are connector fragments. 689 carries a space on each side, so it can
				' join two values without extra separators.
				Case 688 : msg = "goes from"
				Case 689 : msg = " to "
				Case 690 : msg = "the curve is about to be deleted ; do you confirm ?"
				Case 691 : msg = "is increased by 1"
				' Like 645 and 648, this entry appends a mess result with a fixed style argument,
				' here message 63 with style 1.
				Case 692 : msg = "Is there other points to add ?" & mess(63, 1)
				Case 693 : msg = "End of the insertion of data "
				Case 694 : msg = "Your choice of option is coherent, continue by clicking on 'ok'"
				Case 695 : msg = "Your choice of option is wrong, continue by clicking on 'ok'"
				Case 696 : msg = "Enter your answer : 1,2 or 3"
				Case 697 : msg = "Choose your answer and enter it in the answer area that will be displayed"
				Case 698 : msg = "Attempt to resume ?"
				Case 699 : msg = "IIax-Tracer : register"
				Case 700 : msg = "            To get the complete program, you may visit the site : 'tracer-software.example'"
				Case 701 : msg = "                              or the page :"
				Case 702 : msg = "          https://tracer-software.example"
				Case 703 : msg = "           Our other products are visible on the site 'tracer-software.example'"
				' PRINCIPZ.identity is read at call time and appended after the text, so the line
				' is only as current as that field when messa1 runs. An empty identity leaves the
				' sentence ending at ': '.
				Case 704 : msg = "           IIax-Tracer : licence granted to : " & PRINCIPZ.identity
				Case 705 : msg = "Existing text : "
				Case 706 : msg = "The number of data available is too small as compared to the given periodicity, do you want to enter another periodicity ('ok') or cancel ('annul.')"
				Case 707 : msg = "Periodicity must be changed in the 'edition' module"
				Case 708 : msg = "The number of periods seems small as compared to periodicity, you may continue ('ok') or change periodicity ('annul')"
				' REGRESSI.statpath is concatenated twice into one sentence, so both occurrences
				' show the same value. The three table names fisher95, studnt95 and ki295 are
				' literal text and do not come from any variable here.
				Case 709 : msg = "The program will now look for tables named : fisher95 , studnt95 and ki295 in : " & REGRESSI.statpath & " directory. You must firstly have created these tables thanks to the utilitary programs supplied for that purpose, put these tables in : " & REGRESSI.statpath & " directory and named these tables as indicated before or enter the correct pathes."
				Case 710 : msg = "Dimension for Student and Ki2 tables and denominator of Fisher table : "
				Case 711 : msg = "Dimension for numerator of Fisher table : "
				Case 712 : msg = "Enter the statistic module to launch : (regression 2 var. : 1, regression 2 var. in classes : 2, deseasonning : 3)"
				Case 713 : msg = "Launch of statistic modules"
				Case 714 : msg = "Do you want to update the cell, (check at first if curve and point numbers are correct, if not you will have to enter them) ?"
				Case 715 : msg = "Datum update"
				Case 716 : msg = "Enter the cell's new content"
				Case 717 : msg = "Curve and point numbers are they correct ?"
				Case 718 : msg = "File update"
				Case 719 : msg = "The record number seems doubtful, please confirm it : "
				Case 720 : msg = "Enter the record number of the datum to update"
				Case 721 : msg = "Do you want to take as record number to update the line number in the grid ?"
				Case 722 : msg = "Update impossible in this context"
				Case 723 : msg = "The coordinates file is not coherent with the parameters files, use the 'détection' module to identify the reason, do you want to continue ?"
				' 724, 725 and 726 share one template and differ only in the table name. The empty
				' parentheses are part of each literal.
				Case 724 : msg = "The Fisher table is not available do you want to retry (), continue without the table (ignore), or abort () ?"
				Case 725 : msg = "The Student table is not available do you want to retry (), continue without the table (ignore), or abort () ?"
				Case 726 : msg = "The Ki2 table is not available do you want to retry (), continue without the table (ignore), or abort () ?"
				Case 727 : msg = "(after choice of a sorting field)."
				' Unlike 629, this entry has no plain prefix: the entire message is whatever
				' infarb returns for '. By default : ' with the number 16711680 and the caller's
				' stil.
				Case 728 : msg = infarb(". By default : ", 16711680, stil)
				Case 729 : msg = "The data file will be deleted because it does not hold enough data, do you confirm ?"
				Case 730 : msg = "IIax-Tracer"
				Case 731 : msg = "IDDN FR.010.0120666.000.R.C.2015.035.20700"
				Case 732 : msg = "software developped by Pierre MARTIN"
				Case 733 : msg = "12, rue des Lilas"
				Case 734 : msg = "75000 Sampleville - France "
				Case 735 : msg = "tél. : (33) (0)1.00.00.00.00"
				Case 736 : msg = "email : pierre.martin@mail.example"
				Case 737 : msg = "last update 10/01/2023"
				Case 738 : msg = "This program is protected by the copyright law and by international treaties."
				Case 739 : msg = "Unauthorized reproduction or distribution of this program or any portion of it"
				Case 740 : msg = "by any process is forbidden. All violators may be submitted to severe"
				Case 741 : msg = "civil and criminal penalties."
				Case 742 : msg = "please use the area beneath to enter your answer"
				Case 743 : msg = "invalid answer, please recommence"
				Case 744 : msg = "You have selected 'close', confirm the end of the current process (data not yet taken in account could be lossed)"
				Case 745 : msg = "end of the current process"
				Case 746 : msg = "The 'print' button has been selected, press 'enter' to confirm or 'cancel' in other case"
				Case 747 : msg = "The file has more than 32766 records, memory may be not large enough to select several curves (for information 166000 points requires a coordinates file of 4 Mo and 12 Mo in RAM)."
				' 748 and 751 both state the 2000-row grid limit as literal text. Nothing here
				' derives that number, so these texts must be edited by hand if the limit changes.
				Case 748 : msg = "The grid cannot accept more than 2000 rows of data, a partial display will be realised, by slices of 2000 records"
				Case 749 : msg = "The number of data forbids to plot variations."
				Case 750 : msg = "Dates greater than a certain value may not be imported, if the case arises you should declare abscissae as quantities instead of dates."
				Case 751 : msg = "You cannot add data by this module as the grid cannot display more than 2000 rows."
				Case 752 : msg = "Anomaly due to data causing plotting impossible"
				Case 753 : msg = "Recommence selection for the curve : "
				Case 754 : msg = "data extracted from : "
				Case 755 : msg = "Do you want to continue with the file : "
				Case 756 : msg = "File selection"
				Case 757 : msg = "weight :"
				Case 758 : msg = "name : "
				Case 759 : msg = "color : "
				Case 760 : msg = "Do you want to launch the anomalies detection module ?"
				Case 761 : msg = "Do you want to keep the following formula (cancel to skip this curve or to exit) :"
				Case 762 : msg = "Formula definition"
				Case 763 : msg = "Definition invalidated : do you want to recommence ?"
				Case 764 : msg = "Do you want to calculate in currency mode (number < 10^15, 4 figures after decimal point maximum)?"
				Case 765 : msg = "The value is refused because above 32766 or the number of points, do you want to enter another value ?"
				Case 766 : msg = "Do you want to process variable 'x' (abscissae) or 'y' (ordinates) ?"
				Case 767 : msg = "Choice of variable"
				Case 768 : msg = "Only values 'x' and 'y' are accepted, please recommence."
				Case 769 : msg = "Processing of abscissae completed."
				Case 770 : msg = "Process in course : 50% completed"
				Case 771 : msg = "Calculation of scales axis y, please wait"
				Case 772 : msg = "You are in the detection module ; this module uses"
				Case 773 : msg = "instructions modifying control data in the coordinates file."
				Case 774 : msg = "(ADJUSTED)"
				Case 775 : msg = "Anomaly : extrema of the mean values are beyond extrema of the brutto values."
				Case 776 : msg = "You have selected a file whose name is too long, this jeopardizes the correct process of the program because the associated parameters files may not be found."
				' 777 and 778 are two halves of one naming rule split across indexes. 777 ends
				' with 'only composed of letters' and 778 starts with 'or figures', so either one
				' shown alone is incomplete.
				Case 777 : msg = "The file name must have 7 char. maximum, must be only composed of letters"
				Case 778 : msg = "or figures and must not finish with 2,3,4 or 5"
				Case 779 : msg = "The file name must be only composed of letters"
				Case 780 : msg = "Enter a name for your data file without extension."
				Case 781 : msg = "Incorrect name, do you want to recommence ?"
				Case 782 : msg = "Enter a name for your data file of less than 8 char. and without extension"
				Case 783 : msg = "You have selected a file which name finishes by 2,3,4 or 5, a confusion with the parameters files is possible, do you confirm your selection ?"
				Case 784 : msg = "Adjustment straight line undeterminate !"
				Case 785 : msg = "The statistic tables cannot be opened as the number of values is too big in all the curves."
				' 786, 787 and 788 label the total, explained and residual sums of squares in that
				' order. Each ends in '= ' so a computed value can follow.
				Case 786 : msg = "Sum ot total squares= "
				Case 787 : msg = "Sum of explained squares= "
				Case 788 : msg = "Sum of residual squares= "
				Case 789 : msg = "Statistical results : "
				Case 790 : msg = "Estimator of perturbation= "
				Case 791 : msg = "Following results are calculated from the first element of each class for the variable x and from the mean in each class for the variable y."
				Case 792 : msg = "Correlation ratio= "
				' 793 to 800 alternate X and Y labels for marginal mean, marginal variance,
				' explained variance and residual variance. As a result, every odd index from 793
				' to 799 is an X label and every even index from 794 to 800 is a Y label.
				Case 793 : msg = "Marginal mean X :"
				Case 794 : msg = "Marginal mean Y :"
				Case 795 : msg = "Marginal variance X :"
				Case 796 : msg = "Marginal variance Y :"
				Case 797 : msg = "Explained variance X (variance of conditionnal means) :"
				Case 798 : msg = "Explained variance Y (variance of conditionnal means) :"
				Case 799 : msg = "Residual variance X (mean of conditionnal variances) :"
				Case 800 : msg = "Residual variance Y (mean of conditionnal variances) :"
				Case 801 : msg = "Correlation ratio"
				Case 802 : msg = "Do you want to display the results detailled in conditionnal means and variances ?"
				Case 803 : msg = "Detail of results"
				Case 804 : msg = "index :"
				Case 805 : msg = "Conditionnal mean :"
				Case 806 : msg = "Conditionnal variance :"
				Case 807 : msg = "Data of the module : "
				Case 808 : msg = "Enter the user name"
				Case 809 : msg = "Enter password"
				Case 810 : msg = "Enter the name of the data area"
				Case 811 : msg = "Worksheet data area"
				Case 812 : msg = "You must enter a valid name, do you want to recommence ?"
				Case 813 : msg = "Unidentified datasource, check file and area name"
				Case 814 : msg = "Incorrect name because having more than 7 characters, please recommence"
				Case 815 : msg = "The recorded color code is beyond limits or invalid, the replacing color is used."
				Case 816 : msg = "Color code error"
				Case 817 : msg = "Parameter ef_update by filtering module, edition not allowed."
				' 818 to 827 are short type names with no trailing punctuation, ending with 827
				' for a type that is not recognised.
				Case 818 : msg = "Signed integer"
				Case 819 : msg = "Binary"
				Case 820 : msg = "Decimal"
				Case 821 : msg = "Not specified"
				Case 822 : msg = "Error code"
				Case 823 : msg = "GUID"
				Case 824 : msg = "Unsigned integer"
				Case 825 : msg = "User defined"
				Case 826 : msg = "Variant"
				Case 827 : msg = "Type unrecognised"
				Case 828 : msg = "Enter the previously configurated data source name"
				Case 829 : msg = "ODBC data access"
				Case 830 : msg = "A primary key must be defined when using selection criteria."
				Case 831 : msg = "This field does not seem to be a possible key field."
				Case 832 : msg = "Under the form : 'order by ...'"
				Case 833 : msg = "Primary key recorded"
				Case 834 : msg = "Do you want to calculate  the regression straight lines ?"
				Case 835 : msg = "The calculation of the regression straight lines has not completed, the program continues without this functionality."
				Case 836 : msg = "This module is not supplied in this evaluation version, please look at the registering information in the help menu"
				Case 837 : msg = "Entry of parameters "
				Case 838 : msg = "Integration of data, hold on please"
				Case 839 : msg = "File anomaly : comment file is not initialised, comments and tuning settings are lost"
				Case 840 : msg = "Do you want to merge files (data and parameters files are joined in a single file whose extension is '.xy') ?"
				Case 841 : msg = "Files merger"
				Case 842 : msg = "Enter the merger file name or cancel"
				Case 843 : msg = "File name (merger option)"
				Case 844 : msg = "Do you want to delete the composed files ?"
				Case 845 : msg = "The system is going to stop, do you want to leave immediately the program 'Tracer' ?"
				Case 846 : msg = "The program is going on"
				Case 847 : msg = "Please choose the filling color of the axes' plane : white=1, grey=2, colored grey=3, yellow=4"
				Case 848 : msg = "Color of 3D axes"
				Case 849 : msg = "Incorrect answer, the default value is used"
				Case 850 : msg = "Caution : following this step, only the first lines of the file 'curves data', up to the number of curves according to the file 'general data' will remain. You can cancel this operation."
				Case 851 : msg = "Files of this module have as extension : '.lin', do you want to select another file ?"
				Case 852 : msg = "Files of this module have as extension : '.tms' or '.xy', do you want to select another file ?"
				Case 853 : msg = "Files of this module have as extension : '.xy', do you want to select another file ?"
				Case 854 : msg = "The following error has occured : "
				Case 855 : msg = "Do you want to enter another area of coordinates ?"
				Case 856 : msg = "Listing data"
				Case 857 : msg = "Enter the variable of the function : 'x' or 'y'"
				Case 858 : msg = "This module is about to merge the temporary files in order to avoid losing ef_update parameters or data following a system breakdown."
				Case 859 : msg = "Merge of temporary files"

				Case 860 : msg = "Data file anomaly ; unrecognised tunings that are not written in the data file : "
				Case 861 : msg = "Data file anomaly : the part of the file reserved for tunings seems to contain other information - possible cause : number of points of the curves may be false"
				' 862 and 863 are the two size-mismatch cases: a file much larger or much smaller
				' than the curve and point counts imply. Only 863 asks whether to continue.
				Case 862 : msg = "Data file anomaly : the file is much larger than parameters number of curves, number of points could let foresee, please use the program detection in the 'update' sub-menu to mend this."
				Case 863 : msg = "Data file anomaly : the file is much smaller than parameters number of curves, number of points could let foresee, do you want to continue to use this file ?"
				Case 864 : msg = "At least one other point must be introduced, a curve having at least two points"
				Case 865 : msg = "Do you want to update an existing data file ? Please note that updating an existing file requires that you give information on : number of curves, number of points per curve and at what place the data is to be ef_update in the existing file (rank of the point in the data). Refer to tech. assistance for more details."
				Case 866 : msg = "Target file"
				Case 867 : msg = "Please enter the number of the 1° line of the linked area in the target file"
				Case 868 : msg = "The number of points of the original file plus the number of points added by linking is : "
				Case 869 : msg = "The number of points according to parameters number of curves and number of points in curves is : "
				Case 870 : msg = "Do you want to reenter the parameters number of points and number of points in curves otherwise nothing will be updated) ?"
				Case 871 : msg = "Do you want to  visualize an existing data file ?"
				Case 872 : msg = "Trigo. functions use terms in radians : 1 rad.=180/pi deg. (or 200/pi gra.) "
				Case 873 : msg = "Enter the name of the table"
				Case 874 : msg = "Enter the directory of the xy data file (it will be created if necessary)"
				Case 875 : msg = "Data file path"
				Case 876 : msg = "This evaluation version limits the number of lines printed on pages."
				Case 877 : msg = "The file has not the expected size : difference ="
				Case 878 : msg = "x or y"
				' The worked example in this text follows from each insert shifting later
				' positions by one. Once record 100 is inserted, original record 110 moves to 111.
				' If 110 is inserted first, 100 is unaffected because it lies before that insert.
				Case 879 : msg = "CAUTION : warning concerning insert of several records whose positions have been read in the file before its update. The position of the record to insert must take into account records already inserted. As a result, if two records whose initial numbers are 100 and 110 have to be inserted : when number 100 is inserted in first the second number to enter will be 111 and not 110. Reversely if the second record is inserted the first, the number to enter for the second insert will still be 100."
				' CStr(15) turns the constant 15 into text at call time, so the message reads
				' 'Enter the number of curves AFTER UPDATE (number < 15)'. No variable feeds this
				' number, so changing the limit means editing the literal.
				Case 880 : msg = "Enter the number of curves AFTER UPDATE (number < " & CStr(15) & ")"
				' 881 is the per-curve companion of 880 and ends with ': ', so a curve number can
				' follow.
				Case 881 : msg = "Enter the number of points AFTER UPDATE, curve : "
				Case 882 : msg = "Messages libraries : internal"
				Case 883 : msg = "Data from this file cause an unrecoverable overflow"
				Case 884 : msg = "An error occured possibly due to the fact that the data are read from a read only device, before running this program please have your data file transfered and made accessible in read/write."
				Case 885 : msg = "This program uses a read only data file and cannot proceed"
				Case 886 : msg = "this module enables to find the best estimate of the underlying linear relation between 2 variables according to the lesser squares method : that is to say give a and b coefficients in the relation y=ax+b"
				Case 887 : msg = "A file of this program (center6.dll) is lacking or is corrupted"
				Case 888
				Case 889 : msg = "Before using this module you must have saved and closed the files used previously, select quit in the main menu and restart the program"
				' PRINCIPZ.datfile sits between 'file ' and the rest of the sentence. If it holds
				' an empty string, the message begins 'file  is lacking' with two spaces.
				Case 890 : msg = "file " & PRINCIPZ.datfile & " is lacking or altered, impossible to find licence information for 'Tracer' - See in technical assistance to solve this problem."
				Case 891 : msg = "Please enter your name and first name"
				' 892 and 893 state the bounds 50 and 5 only as text; neither is checked here.
				Case 892 : msg = "Too long text : length must be lesser than 50 caracters"
				Case 893 : msg = "Too short text : length must be greater than 5 caracters"
				Case 894 : msg = "Your identity has invalid caracters, please reenter it"
				' 895, 898 and 899 begin with ' : ', so they are suffixes to some preceding text.
				' 899 also ends with ': ', leaving room for a name after it.
				Case 895 : msg = " : enter the code that you have received (please insert a space between groups of 3 figures)"
				Case 896 : msg = "correct code"
				Case 897 : msg = "invalid code, to register please use the module 'register' from the 'help' menu"
				Case 898 : msg = " : evaluation version"
				Case 899 : msg = " : personal edition ; licence granted to : "
				Case 900 : msg = "files already open are going to be closed, if they have been modified, the changes cannot be canceled"
				Case 901 : msg = "A backup file beginning by '&#' already exists and cannot be replaced, the prefix '?#' (?= caractère A,B,C...) will be used, please make sure of the availability of this file name in the current directory"
				Case 902 : msg = "The program tries to access files in read only mode, please check the files in the selected directory. Do you want a read only access ?"
				' Built from five pieces: the file name from PRINCIPZ.fichiers, Chr(177), the user
				' count PRINCIPZ.nbusr converted by CStr, Chr(178), and the closing text. For
				' example, with nbusr = 3 the middle part is Chr(177) & "3" & Chr(178), followed
				' by ' user ;'. Both fields are read at call time, so they must already describe
				' the file in question.
				Case 903 : msg = "The file : " & PRINCIPZ.fichiers & " is already opened by " & Chr(177) & CStr(PRINCIPZ.nbusr) & Chr(178) & " user ; accessing to it now could lead to errors or corrupt data, do you really want to access to it ?"
				Case 904 : msg = "No printer mode defined : choose 'portrait' (A4) or 'landscape' (A4r)"
				Case 905 : msg = "Is there a not numeric variable ? "
				' CStr(25) inserts the fixed limit 25 as text, giving '...the maximum number of
				' points is 25, if more...'.
				Case 906 : msg = "In case of not numeric variable on axis oy, the maximum number of points is " & CStr(25) & ", if more the program disables the not numeric variable option"
				Case 907 : msg = "In case of not numeric variable, the number of points per curve is fixed, do you want to keep the previous value ?"
				Case 908 : msg = "Select one of the displayed choice : abort, reenter the number of points (retry) or cancel the option of not numeric variable (ignore)"
				Case 909 : msg = "Do you want to edit comments ('C1') or non-numerical variable on axis ox or oy ('C2')"
				Case 910 : msg = "Selection of data"
				Case 911 : msg = "Non-numerical variable"
				Case 912 : msg = "These data encompass numeric values only"
				Case 913 : msg = "This module interchanges abscissae and ordinates for the whole set of data of a data file"
				Case 914 : msg = "This comment line can be visible only in right$ margin and at present this margin is null, do you confirm the line number ?"
				Case 915 : msg = "Text in course of edition "
				' infarb receives the parenthesised default note with the number 65280 and stil,
				' and its result is appended after the literal question.
				Case 916 : msg = "Select the axis of the non-numerical variable ('x' or 'y') " & infarb("('y' by default)", 65280, stil)
				Case 917
				Case 918 : msg = "cumulation of points"
				' The warning literal is wrapped between Chr(177) and Chr(178), the same pair used
				' at 903, 924 and 925. Both characters become part of the returned string.
				Case 919 : msg = Chr(177) & "***** WARNING ABOUT ABNORMAL DIFFERENCES BETWEEN 2 SUCCEEDING POINTS *****" & Chr(178)
				Case 920 : msg = "The following point causes a multiplication by 10 or more of the maximal value of ordinates"
				Case 921 : msg = "The following point causes a multiplication by 10 or more of the minimal value of ordinates"
				Case 922 : msg = "abscissae/ordinates of the point notified and the previous one respectively"
				' PRINCIPZ.q is concatenated between the main sentence and the parenthesised
				' remark, so whatever it holds separates the two parts.
				Case 923 : msg = "Click on 'end' to finish the process, check the box to stop the progress bar " & PRINCIPZ.q & "(to speed up th e process)"
				' 924 and 925 each begin with a space inside the Chr(177)/Chr(178) wrapping, so
				' the word sits one space after the opening character.
				Case 924 : msg = Chr(177) & " abscissae" & Chr(178)
				Case 925 : msg = Chr(177) & " ordinates" & Chr(178)
				Case 926 : msg = "set of curves"
				Case 927 : msg = "Do you want to access to the unlocking dialog box ?"
				Case 928 : msg = "IIax-Tracer : registering"
				Case 929 : msg = "IIax-Tracer "
				Case 930 : msg = "Dates cannot be displayed on axis 'oy', parameter 'date on axis ox' will be set to 'n'"
				Case 931 : msg = "This option is not advised in this data set"
				Case 932 : msg = "The target curve has not more than 2 points, withdraw a point in that case is not possible. Use the suppression module to withdraw a curve."
				Case 933 : msg = "By using a file already opened, the automatic save of the data file before some data operations is disabled. If such a save has not been realised during your previous use of the file it would be careful to restart the program"
				Case 934 : msg = "Your printer doesn't support the surface option"
				Case 935 : msg = "Your printer doesn't support the back image option "
				Case 936 : msg = "You cannot display the weighted values cause of the number of graphs already in memory, please restart the program to plot new curves"
				Case 937 : msg = "You cannot create new graphs cause of the number of graphs already in memory, please restart the program to plot new curves"
				Case 938 : msg = "The process that you launch is probably going to alter irreversibly the comments existing in this file, do you want to go on ?"
				Case 939 : msg = "Comment parameter restored to its previous value"
				Case 940 : msg = "Incoherence of the comment parameter (n°21) with the data file"
				' 941 to 947 share the pattern 'option ... fitting not ...', each naming two
				' settings that do not combine. Only 947 has a variable part.
				Case 941 : msg = "option regression line fitting not logarithmic scales"
				Case 942 : msg = "option regression line fitting not variations"
				Case 943 : msg = "option stacked bars fitting not logarithmic scales"
				Case 944 : msg = "option stacked bars fitting not values not only positive or negative"
				Case 945 : msg = "option horizontal bars fitting not weighting"
				Case 946 : msg = "option horizontal bars fitting not dates"

				' PRINCIPZ.sns is inserted mid-sentence. The literals on both sides supply the
				' spaces around it.
				Case 947 : msg = "option direction " & PRINCIPZ.sns & " fitting not non numerical values"
				Case 948 : msg = "Parameter ef_update by modules adding, deletion : edition not allowed"
				' 949 to 952 are four title variants that differ only in the words after ': '.
				Case 949 : msg = "IIax-Tracer : personal version"
				Case 950 : msg = "IIax-Tracer : database version"
				Case 951 : msg = "IIax-Tracer : statistics version"
				Case 952 : msg = "IIax-Tracer : data-statistics version"
				Case 953 : msg = "You have selected  'cancel', do you want to abort ?"
				' PRINCIPZ.direct is appended as the final part, after ': ', so the directory name
				' ends the question.
				Case 954 : msg = "The last working directory seems to belong to a local network, if this network is unreachable at present, the program may be stopped during undefined time, do you confirm the connectivity to : " & PRINCIPZ.direct
				Case 955 : msg = "Confirmation of connexion to local network"
				Case 956 : msg = "No printer installed"
				Case 957 : msg = "Printing not available for this version with the selected options"
				Case 958 : msg = "Fixed scale is not available with no numerical variables or with semi-logarithmic scale"
				Case 959 : msg = "Entry of interval for computation of the classes"
				' Three sentences are joined by two PRINCIPZ.q separators, so one index yields all
				' three pieces with q's value between each pair.
				Case 960 : msg = "This module shares out the data of a '.xy' file into classes." & PRINCIPZ.q & "The program computes at first the limits of the classes" & PRINCIPZ.q & "before accounting the number of values in each of them."
				Case 961 : msg = "The program will ask you the lower limit for the first class of the values x and y and the width of the classes," & PRINCIPZ.q & "what will define the number of classes ." & PRINCIPZ.q & "The classes will be named by their lower and upper limits."
				Case 962 : msg = "Enter the lower limit of the 1° class "
				Case 963 : msg = "Enter the width of classes for the values : "
				' PRINCIPZ.x1 and PRINCIPZ.x2 (PRINCIPZ.y1 and PRINCIPZ.y2 in 965) are joined with
				' &, which converts non-string operands to text. With x1 = 0 and x2 = 10, the
				' result is 'The values x spread from :0 to: 10. '. The fields are read only here,
				' so they must be set before the call.
				Case 964 : msg = "The values x spread from :" & PRINCIPZ.x1 & " to: " & PRINCIPZ.x2 & ". "
				Case 965 : msg = "The values y spread from :" & PRINCIPZ.y1 & " to : " & PRINCIPZ.y2 & ". "
				Case 966 : msg = "Number of unassigned values for the curve :"
				Case 967 : msg = "The lower limit is above the smallest value, do you confirm ?"
				Case 968 : msg = "The data file includes several curves ; you can choose to analyse them separately or in one set. Do you want to analyse all curves in one set ?"
				Case 969 : msg = "Analyse parameters"
				' LINRELAT.ventilxy supplies the class count inside the parentheses and is read at
				' call time.
				Case 970 : msg = "(the value is submitted as example for " & LINRELAT.ventilxy & " classes)"
				Case 971 : msg = "Can the retreatment program continue, in case of error, to result to zero without warning ?"
				Case 972 : msg = "The value beneath of 1 must be tne invert of an integer, please enter another value "
				Case 973 : msg = "Your screen doesn't seem to enable the display of graphics"
				Case 974 : msg = "The data under analysis enable the type of graph 'polar', do you wish to create such a graph ?"
				Case 975 : msg = "Your screen doesn't seem to enable the display of polygons"
				Case 976 : msg = "The data file is severely corrupted : points coordinates are affected ; do you want to continue with this file ?"
				Case 977 : msg = "The data file is at least slightly corrupted : the parts affected may not be essential ; do you want to continue with this file ?"
				' 978 to 981 are four test texts, one per kind of notice: stop, question,
				' exclamation and information. Each ends with the same 'going on ?' question.
				Case 978 : msg = "test stop : program inform of a problem - going on ?"
				Case 979 : msg = "test question : program asks for some information - going on ?"
				Case 980 : msg = "test exclamation : program inform of something unusual or call for user's awareness - going on ?"
				Case 981 : msg = "test information : program gives some information to the user - going on ?"
				Case 982 : msg = "Date parameters seem to be incoherent and are let aside (verify if data are really dates calculated in number of days)"
				Case 983 : msg = "Advice : in case of doubt in entering parameters of a new file concerning the number of points per curve and the number of curves, put a non numerical variable as curve and a numerical variable as points."
				Case 984 : msg = "Click on ok or press on enter"
				Case 985 : msg = "By clicking with the right$ button you can jump to another part of the data"
				Case 986 : msg = "You can list up from one point or one curve by entering a number immediately following  'P' or 'C'"
				Case 987 : msg = "These data could be displayed in logarithms - For this purpose the ordinates (axis oy) must be filtered with a threshold equal to 1. You could also retreat them (see menu tools)."
				Case 988 : msg = "File already selected :"
				Case 989 : msg = "You have selected the operator :"
				Case 990 : msg = "This data file has already been filterd : do you want to keep previous filters ?"
				Case 991 : msg = "Tracer : coordinates filtering"
				Case 992 : msg = "Tracer : anomaly of the filter program"
				Case 993 : msg = "The current data file cannot receive additional filters : if you go on, previous filters will be lost. Do you want to go on ?"
				Case 994 : msg = "The specification of the filter that has just been introduced will be recorded in the comments zone of the data file."
				Case 995 : msg = "The specification of the filter was not recorded because all the comments' positions are filled : you may enter manually the following information : "
				Case 996 : msg = "several filters are defined in that file, you can use one of them or a combination of them "
				Case 997 : msg = "Please choose between the following options :"
				Case 998 : msg = "The answer must be exactly in conformity with the proposed options."
				' Five sentences are joined by four PRINCIPZ.q separators. The rule the text
				' describes is plain complex multiplication in polar form: with Z(1) of module 2
				' and angle 30 degrees, and K of module 3 and angle 10 degrees, Z(2) has module 6
				' and angle 40 degrees.
				Case 999 : msg = "This is a program to enter data of series : Z(n)=K*Z(n-1)." & PRINCIPZ.q & "Values to enter are coordinates of the 1° term and of the constant K." & PRINCIPZ.q & "In this program data are complex numbers with a real part and an imaginary part. " & PRINCIPZ.q & "Values to enter are polar coordinates of complex numbers considered" & PRINCIPZ.q & "with length (module) and angle (argument)." & PRINCIPZ.q & "(The operation multiplication multiplies modules and adds arguments at each iteration)."
				' 1000 to 1003 ask for the polar parts of Z(1) and K that 999 describes, module
				' before angle each time.
				Case 1000 : msg = "Please enter the module of the 1° term Z(1) of the series Z(n) "
				Case 1001 : msg = "Please enter the angle of the 1° term Z(1) of the series Z(n) (en degrees)"
				Case 1002 : msg = "Enter the module of the ratio 'K' of the series Z(n)"
				Case 1003 : msg = "Enter the angle of the ratio 'K' of the series Z(n) in degrees"
				Case 1004 : msg = "Please enter the type of set : (1 = Julia or 2 = Mandelbrot)"
				Case 1005 : msg = "Number of program lines executed in 5 seconds = "
				Case 1006 : msg = "Please enter an acceleration rate between 1 (slow) and 10 (quick)"
				Case 1007 : msg = "Testing bench of IIax-Tracer"
				' 1008, 1009 and 1010 describe three display states, from axes and information
				' line both shown down to neither shown.
				Case 1008 : msg = "Axes are visible, the informations line is displayed."
				Case 1009 : msg = "Axes are visible, the information line is not displayed"
				Case 1010 : msg = "Axes and the informations line are not visible"
				' 1011 and 1012 ask for Z(1) in rectangular form, real part then imaginary part.
				' 1014 and 1015 ask for K in polar form, and 1013 asks for the power n of
				' Z(n)=Z(n-1)^n + K.
				Case 1011 : msg = "Please enter the real part of the  1° term Z(1) of the series Z(n) "
				Case 1012 : msg = "Please enter the imaginary part of the 1° term Z(1) of the series Z(n) "
				Case 1013 : msg = "Please enter the power 'n' of the series Z(n)=Z(n-1)^n + K"
				Case 1014 : msg = "Please enter the module of the constant 'K' of the series Z(n) "
				Case 1015 : msg = "Please enter the angle of the constant 'K' of the series Z(n) (in degrees)"
				Case 1016 : msg = "The series diverges on the term : "
				Case 1017 : msg = "The only available power is 2, do you want to go on with this value ? "
				Case 1018 : msg = "The 'marks of points' option is disabled due to the large number of points, except for the 'scatter of points' type of graph"
				' 1019 expects two values joined by '-' that use a comma as decimal separator, as
				' in '2,5-3,0'. No parsing happens here. 1023 states the matching upper bound 2,5,
				' also only as text.
				Case 1019 : msg = "Please enter the ratio 'r' of the series under the form of an interval of values separated by '-' ex. : '2,5-3,0'"
				Case 1020 : msg = "Please enter the 1° term of the series"
				' PRINCIPZ.fuldatfile is inserted mid-sentence and read at call time.
				Case 1021 : msg = "An anomaly has occured, may be due to the fact that the file : " & PRINCIPZ.fuldatfile & " is not found or is write protected"
				Case 1022 : msg = "Please use the colored areas for information and entry of data"
				Case 1023 : msg = "The interval of values is too large (must be below 2,5)"
				Case 1024 : msg = "unforecasted overflow error, do you want to continue ?"
				' 1025 states the cycle range 3 to 100. 1026 and 1027 explain what that count
				' means in two different modules.
				Case 1025 : msg = "Please enter the number of cycles (value betwwen 3 and 100)."
				Case 1026 : msg = "This number stands for the number of values of the series ratio between 1 & 5."
				Case 1027 : msg = "This number stands for the number of curves of the graph."
				Case 1028 : msg = "Please do not add any reference to the curve number, the program automatically add this number."
				Case 1029 : msg = "The names of the curves will not be completely displayed, due to overwhelming length."
				Case 1030 : msg = "According to your priorities and to the software and hardware possibilities, the parameters number of cycles, number of points have been set to :"
				Case 1031 : msg = "Error in defining dimensions of arrays, you can adjust (by reducing) the number of points 'p' or of cycles 'c'. What do you prefer to adjust ? "
				Case 1032 : msg = "A test upon the use of the printer in orientation portrait and landscape has been done."



				Case 1033 : msg = "Do you want to change the printer orientation ?"
				Case 1034 : msg = "The printer orientation could not be determined. Is the 'landscape' mode to assume ?"
				Case 1035 : msg = "The length of the file name and path must be beneath 127 characters. Do you want to enter another name (or else print directly) ?"
				Case 1036 : msg = "Recording and calculation of Faigenbaum constant in file "
				Case 1037 : msg = "Recording and calculation of Faigenbaum constant disabled"
				Case 1038 : msg = "error on parameter 21"
				Case 1039 : msg = "Enter the decimal number to convert into another base"
				Case 1040 : msg = "Conversion program"
				' 1041 and 1043 both state the base range 2 to 16. 1045 covers a digit at or above
				' the base, for example the digit 8 in a base-8 number.
				Case 1041 : msg = "Enter the new base : (number between 2 & 16)"
				Case 1042 : msg = "Enter the number to convert in decimal"
				Case 1043 : msg = "Enter the base of the number to convert in decimal (number between 2 & 16)"
				Case 1044 : msg = "The entered number has illegal characters, do you want to reenter ?"
				Case 1045 : msg = "The entered number has characters above the limit determided by its basis, do you want to reenter ?"
				Case 1046 : msg = "The number must be beneath 2147483647"
				Case 1047 : msg = "Your number is outside the limits, enter less figures please !"
				Case 1048 : msg = "Enter the abscissae of the second point M (Julia) or 0 (Mandelbrot)"
				Case 1049 : msg = "Enter the ordinate of the second point M (Julia) or 0 (Mandelbrot)"
				Case 1050 : msg = "Calculation was achieved successfully in : "
				Case 1051 : msg = ". Graphic in memory."
				' The default note passes through infarb in the middle of the message, and
				' PRINCIPZ.q then separates the trailing cancel remark. The three choice letters
				' appear only as text.
				Case 1052 : msg = "Do yo want to enter data or read data from file or from memory ('s', 'r', 'm')" & infarb("  ('m' by default)", 16711680, stil) & PRINCIPZ.q & "(click on 'cancel' if other option) ?"
				' Two module fields fill this sentence: PRINCIPZ.extmdl for the file type and
				' PRINCIPZ.director for the folder. 1054 reuses PRINCIPZ.director the same way.
				Case 1053 : msg = "No file of defined type : " & PRINCIPZ.extmdl & ",named mdl.. could be found in : " & PRINCIPZ.director
				Case 1054 : msg = "The number of files created in " & PRINCIPZ.director & " whose names begin with 'mdl' (mdl?.bmp et mdl?.txt) is beyond the limit, please delete or move the useless files"
				Case 1055 : msg = "Do you wish to enter your own values of interval in abscissae and ordinates (or if not keep the default values defined) ?"
				Case 1056 : msg = "Please enter the required value"
				Case 1057 : msg = "The file named :"
				Case 1058 : msg = "could not be renamed with the name :"
				Case 1059 : msg = "The reason may be a refused access to one of these files."
				Case 1060 : msg = "Available memory is too low to continue"
				' PRINCIPZ.nl is concatenated twice, once before each of the two reference
				' figures, so the three parts come back as one string.
				Case 1061 : msg = "Comparative speeds : " & PRINCIPZ.nl & "486 DX2 66 Mhz =290" & PRINCIPZ.nl & "pentium 3 1.2 Ghz=12975"
				Case 1062 : msg = "You are going to display an unrealised graph, if you want to display again a graph already plotted use the module 'display' please !"
				Case 1063 : msg = "The graph has been displayed on your screen in : "
				Case 1064 : msg = "The color selected has the following value : "
				' Five pieces are joined by four PRINCIPZ.q separators, and the series
				' S(n)=r*S(n-1)*(1-S(n-1)) is quoted as text. As a worked case, r = 2 with S(0) =
				' 0.5 gives S(1) = 2*0.5*0.5 = 0.5, a fixed point.
				Case 1065 : msg = "The logistic series has the following expression : S(n)=r* S(n-1)* (1-S(n-1))." & PRINCIPZ.q & "It makes possible to foresee a population evolution" & PRINCIPZ.q & "'r' is in that case the natality ratio" & PRINCIPZ.q & "For r>3, the curve shows several forkings" & PRINCIPZ.q & "For r=4 a chaotic evolution is visible."
				' 1066 and 1067 are counterparts. 1066 puts n on the abscissa with one curve per
				' value of r; 1067 puts r on the abscissa with one curve per cycle count. Each
				' joins three pieces with two PRINCIPZ.q.
				Case 1066 : msg = "This module shows the effect of the ratio 'r'" & PRINCIPZ.q & "Every value of this ratio is shown on a specific curve." & PRINCIPZ.q & "in abscissae is the term 'n' and in ordinates the value of S(n)."
				Case 1067 : msg = "This module shows the effect of the time figured by the number of cycles." & PRINCIPZ.q & "Every duration in number of cycles is figured by a specific curve." & PRINCIPZ.q & "in abscissae is the ratio 'r' and in ordinates the value of S(n)."
				Case 1068 : msg = "This module shows a series of expression S(n)= y1(S(n-1)) * y2(S(n-1)) where y1 and y2 are polynomial functions of any degree."
				Case 1069 : msg = "Evaluation version of IIax-Tracer : available functionnalities are being overstepped"
				Case 1070 : msg = "Did you use the utilitary 'postinst' (see installation instructions) ? "
				Case 1071 : msg = "The association of file type 'xy' was successfull"
				Case 1072 : msg = "Some anomaly arose during association of file type 'xy' : : the operation requires probably an elevation."
				' PRINCIPZ.sysdir is read at call time; 1102 inserts the same field.
				Case 1073 : msg = "The system directory :" & PRINCIPZ.sysdir & " does not include 'vbprndlg.dll', please check this anomaly or reinstall the program."
				Case 1074 : msg = ". A large part of the program's functionnalities is out of service. "
				' infarb's result for the parenthesised note, with 16711680 and stil, is appended
				' after the plain first sentence.
				Case 1075 : msg = "A corrective step might be attempted." & infarb(" (If you choose yes, a message will be displayed from the OS. Wait until you see it please)", 16711680, stil)
				Case 1076 : msg = "The attempt to solve the anomaly has failed, sorry !"
				Case 1077 : msg = "From the following point on, the numeric values are overrunning the calculation capacities. You can interrupt at this stage for the related curve ('ok') or completely cancel the operation  ('cancel')"
				Case 1078 : msg = "Surface option incompatibility due to the number of points"
				Case 1079 : msg = "The current data file is going to be resized at the length used by the data and parameters"
				Case 1080 : msg = "This file contains no coordinates, please select another data file"
				Case 1081 : msg = "A reference value (previous option '3') will be asked to you in the next step. The scope sign is important : if the sign is identical to the sign of the reference value or if the reference value is null, the position of this value will have to be entered otherwise, the position is set automatically."
				Case 1082 : msg = "You may enter a number in scientific format in the pattern of the default value : 'e+' or 'e-' must come after a decimal number and be followed by an integer number between -45 and +38."
				' 1083, 1084 and 1085 are three short status phrases with no trailing punctuation.
				Case 1083 : msg = "content canceled by user"
				Case 1084 : msg = "content partly canceled by user"
				Case 1085 : msg = "content checked by user"
				Case 1086 : msg = "enter zero to exit"
				' Three pieces are joined by two PRINCIPZ.q separators. The answer codes (1) and
				' (2) appear only in the text.
				Case 1087 : msg = "You have two possibilities at your disposal : manual positionning of data (1)" & PRINCIPZ.q & "or automatic positionning (2), please enter your choice" & PRINCIPZ.q & "(Choice (1) requires to know the order position of the new point in the data set)"
				Case 1088 : msg = "You have two possibilities at your dispsal : entering dates (date) or entering  date numbers (number), please enter your choice"
				Case 1089 : msg = "Please enter the date in the following format : dd/mm/yyyy)"
				Case 1090 : msg = "Please enter the date in number of days since 1/1/1)"
				Case 1091 : msg = "insertion of data"
				Case 1092 : msg = "The curve number among the data analysed is wrong : please use the detection module to check this error"
				Case 1093 : msg = "The curve is not in increasing order on the 0x axis (abscissae) or holds several points having the same value on that axis : please use the detection module to check this anomaly"
				Case 1094 : msg = "This limited version requires that the user enters the insertion position ; you can find it by using the grid or the module 'listing'"
				Case 1095 : msg = "This file has been created by the grid module but has no data, please use the grid to enter the data"
				' PRINCIPZ.director is inserted mid-sentence, as it is again in 1157.
				Case 1096 : msg = "Some files are in double with the extensions '.bmp' and '.bmc' in " & PRINCIPZ.director & ", please check and eliminate one of them"
				Case 1097 : msg = "Operation successfully achieved"
				Case 1098 : msg = "approximatively computed"
				Case 1099 : msg = "You must enter a value in the listbox"
				Case 1100 : msg = "An option default value is not recognized"
				Case 1101 : msg = "The directory : c:\temp\313was not found and could not be created : please create it by yourself in order to avoid program errors"
				Case 1102 : msg = "The file center6b.dll was not found in the system directory : " & PRINCIPZ.sysdir & ", please correct this anomaly (for example by reinstalling the program) or uncheck the option 'display by bitmap' of the 'tools/environment/miscellaneous' sub menu"
				Case 1103 : msg = "Please choose which unit for the number : days (1) or seconds (2), in the last case you can choose the start time on 1.1.1970 at 0:0:0 (3)"
				Case 1104 : msg = "You can enter time in the format h:m:s or choose 0:0:0 by cancelling"
				Case 1105 : msg = "Your number is too big"
				Case 1106 : msg = "(You can insert +/- without spaces to the number to add or substract some value)"
				' 1107 states the length range 20 to 1000 only as text.
				Case 1107 : msg = "Enter the length of text between 20 & 1000"
				Case 1108 : msg = "You must select the line and column where the weight value has to be introduced/deleted"
				Case 1109 : msg = "Enter the weight value (positive value)"
				Case 1110 : msg = "this column cannot be edited by user in this context"
				Case 1111 : msg = "This cell cannot be edited because update is currently disabled by user"
				Case 1112 : msg = "Inconsistency about the number of weight values (file size/curve data) : "
				Case 1113 : msg = "Number of weight values : "
				Case 1114 : msg = "This data is in anomaly : not found in file"
				Case 1115 : msg = "Internal error, please refer to the program editor"
				Case 1116 : msg = "weight values file"
				Case 1117 : msg = "abscissae of point : "
				Case 1118 : msg = "weight : "
				Case 1119 : msg = "weight value of the record :"
				Case 1120 : msg = "The curve number of the selected data is in anomaly (here after value found & value expected) :"
				Case 1121 : msg = "The selected data has currently no weight value"
				Case 1122 : msg = "The current data whose weight value is introduced/deleted matches curve-point :"
				Case 1123 : msg = "historical weight value, point : "

				Case 1124 : msg = "Do you want to enter the weight values for each point ?"
				Case 1125 : msg = "Please note that in this mode data must generally be entered in chronological/increasing order"
				Case 1126 : msg = "The selected file already exists and holds data : please select another file"
				' 1127 expects the two range ends joined by '-' with no spaces, for example
				' '1-10'.
				Case 1127 : msg = "Enter two numbers (the 2 terms of the range ; e.g. 1-10,  separated by '-' without spaces) or the message number, beneath : "
				Case 1128 : msg = "Device information not available"
				Case 1129 : msg = "Curve identification has failed"
				Case 1130 : msg = "A data overflow has occured : the process must stop ; please check the compatibility of the source data sheet"
				Case 1131 : msg = "By checking this box the grid's columns keep their size defined by user and do not resize according to their content"
				Case 1132 : msg = "Check this box prior to edit the grid content"
				Case 1133 : msg = "Select 'weight' or 'points' before using the buttons 'add' or 'delete' as their effect applies accordingly"
				Case 1134 : msg = "Display the number of records matching the numerical criteriae defined by user : see text box on the right$"
				Case 1135 : msg = "Display into the grid the records matching criteriae defined in the 'search' button"
				Case 1136 : msg = "Restore the initial content of the grid : the whole set of records"
				Case 1137 : msg = "A curve number found in the weight data seems inconsistent, please use the 'detection' or 'edit' modules to check this error"
				Case 1138 : msg = "This box has an effect on the backcolor of the frames  : a customized color can be defined by moving the mouse obove the check-box"
				Case 1139 : msg = "A sync anomaly has occured and affects points weights"
				Case 1140 : msg = "invalid entry, do you want to enter another value (otherwise a default value will be used) ?"
				Case 1141 : msg = "Please enter the numbers of the curves to cumulate, with commas without spaces, according to the sample supplied as example"
				Case 1142 : msg = "IIax-Tracer : cumulated curves"
				Case 1143 : msg = "You may further define if the covered period is to be considered at its begin (1), its end (2) or its middle (3)"
				Case 1144 : msg = "New color defined for the curve : "
				Case 1145 : msg = "The executable file of the source program is not found in the selected directory "
				Case 1146 : msg = "Please select the source data file and make sure of the consistency with the selected source application"
				Case 1147 : msg = "(default value is the present number of curves in the file)"
				Case 1148 : msg = "The bmc database file is empty"
				Case 1149 : msg = "Please enter the line number of the parameters to select"
				Case 1150 : msg = "Selection of parameters"
				Case 1151 : msg = "In this version the selection of parameters is limited to the lines 1 & 2"
				Case 1152 : msg = "Please enter the starting point of the interval of the 1° terms of the series"
				Case 1153 : msg = "Please enter the variation parameter of the 1° terms of the series : 1 to 7 (negativ powers of 10)"
				Case 1154 : msg = "You may choose to make the series coefficient fluctuate (choice 1, default) or the 1° term of the series (choice 2)"
				' 1155 follows the same three-piece layout as 1066, with two PRINCIPZ.q
				' separators, but varies the first term instead of r.
				Case 1155 : msg = "This module shows the effect of the first term 't1'." & PRINCIPZ.q & "Every value of this first term is shown on a specific curve." & PRINCIPZ.q & "in abscissae is the term 'n' and in ordinates the value of S(n)."
				Case 1156 : msg = "Please enter the coefficient 'r' of the series"

				Case 1157 : msg = "Error concerning selection and use of files in  : " & PRINCIPZ.director & ". To resolve this error it is recommended to restart the computer."
				Case 1158 : msg = "The presently defined color options are different from the options to reproduce, do you confirm the options to reproduce ?"
				' PRINCIPZ.ijl identifies the record inside the sentence, and two PRINCIPZ.q
				' separators split the three parts. The '*' opt-out is described in the text but
				' is not handled in this function.
				Case 1159 : msg = "The date of the record " & PRINCIPZ.ijl & " is false and will be replaced by 0." & PRINCIPZ.q & "Please check the data before launching the plotting." & PRINCIPZ.q & "Enter '*' to avoid this message from now on."
				Case 1160 : msg = "A display propriety or method fails due to its invalid object selection value, do you want yet to go on ?"
				Case 1161 : msg = "An object invalid in this version has been used : report this bug at the address displayed in the 'à propos' dialog box"
				Case 1162 : msg = "An invalid parameter has been used in a function call"
				Case 1163 : msg = "Please confirm adding a point to the curve : "
				Case 1164 : msg = "Please note that the data file will be ef_update for each curve only if the operation is completed"
				Case 1165 : msg = "Determination of the deseasoning calculation pattern : additive/multiplicative (parallel/non parallel curves) "
				Case 1166 : msg = "The value you want to enter is already in the data : please use, if need be, the edition module "
				Case 1167 : msg = "You want to append a new point : please use the option 1 of the 'adding' module"
				Case 1168 : msg = "The automatic process to find the insert position has failed for unexpected reason, please use the manual procedure"
				' PRINCIPZ.nl separates the explanation from the list of options (1), (2) and (0).
				Case 1169 : msg = "You can enable the program to guess the values of abscissae when typing in the coordinates." & PRINCIPZ.nl & "Two options are available : identity of value inter curves (1) ; identity of value intra curve (2) ; no guess (0) or cancel"
				Case 1170 : msg = "This module allow you to delete the lock of a data file which causes the message 'file already opened by X users'"
				Case 1171 : msg = "This module applies to files with data : for creating a file please use either the 'grid' or the 'plotting' module, if the current file is not empty use the 'detection' module to check what causes this message."
				' With y(0) = 0.3, the quoted rule gives 0.6, then 1.2 mod 1 = 0.2, then 0.4. This
				' doubling is what the text calls chaotic.
				Case 1172 : msg = "This module demonstrates the chaotic nature of the Bernouilli series : y(n)=(y(n-1)*2) mod 1"
				Case 1173 : msg = "To avoid that all following values equal zero, a random adjustement could be made, mathematic exactitude would be lost"
				Case 1174 : msg = "(Select 'cancel' to skip this message next times). Random adjustment is made "
				Case 1175 : msg = "Not accepted value"
				Case 1176 : msg = "Your value is correct but seems particularly high, owing to the need to input data for each point, do you confirm ?"
				' The rounding the text promises, for example 2.6 kept as 3, is not done here.
				Case 1177 : msg = "You must enter a number (+/- 2.147 billions), if it is fractional, the nearest integral number is kept"
				Case 1178 : msg = "A function using points numbers and curves numbers (points ponderation) is jeopardized : the detection module can confirm this and repare the data file"
				Case 1179 : msg = "Number of points involved in the ponderation error"
				' Three pieces are joined by two PRINCIPZ.q separators.
				Case 1180 : msg = "This is a program to calculate functions from points." & PRINCIPZ.q & "It calculates the straight lines equations and outputs a script and a 'xy' data file" & PRINCIPZ.q & "You can use the script in a CAD software to draw the lines."
				Case 1181 : msg = "(extension '.xy' will be added)"
				Case 1182 : msg = "(extension '.txt' will be added)"
				' mess is called with 1199 and style 0, and its result is appended. 1199 is the
				' entry below that holds the coordinate format text.
				Case 1183 : msg = "For each line you have to input 2 points " & mess(1199, 0)
				Case 1184 : msg = "The points separator '&' is missing in your input ! "
				Case 1185 : msg = "A coordinates separator ': ' is missing in one of the points or both"
				Case 1186 : msg = "input line : "
				' Two PRINCIPZ.q separators split the text, and mess(62, stil) is appended at the
				' end. Unlike 645, which fixes the style at 1, this entry forwards the caller's
				' stil.
				Case 1187 : msg = "You can input in percentage (between 0 & 100), link points and their line numbers (in the format : x%:c1:c2)" & PRINCIPZ.q & "(enter 'Y' or 'N')" & mess(62, stil)
				Case 1188 : msg = "A line could not be resolved"
				' Three pieces are joined by two PRINCIPZ.q separators.
				Case 1189 : msg = "Open the link points file, please, of extension 'pct' or 'txt'. Click on 'ok'." & PRINCIPZ.q & "These data are input only from a file created beforehand with a text editor as notepad." & PRINCIPZ.q & "This file can have comments lines beginning with '*' or empty lines."
				Case 1190 : msg = "The maximum number of link points is reached"
				Case 1191 : msg = "Open the results output file, please, of extension 'qs' or 'txt'. Click on 'ok'."
				' Three pieces are joined by two PRINCIPZ.q separators. The answer codes '1' and
				' '0' appear only as text.
				Case 1192 : msg = "Input the number of lines whose equations you want to resolve, please" & PRINCIPZ.q & "(input '1' in case of parsing a gcode source file)" & PRINCIPZ.q & "(input '0' if the file's header has this information)"
				Case 1193 : msg = "The script file was created and its path is : "
				' As in 1187, mess(62, stil) forwards the caller's stil rather than a fixed style.
				Case 1194 : msg = "You can also create a data file .xy, each line is taken for a curve ?" & mess(62, stil)
				' The default note is passed to infarb with 16711680 and stil, and appended after
				' the prompt.
				Case 1195 : msg = "Input the names of the lines  : " & infarb("(by default their equation)", 16711680, stil)
				' Combines two generated parts in order: mess(1199, 0) after the first choice,
				' then plain text, then infarb for the default note with 16711680 and stil.
				Case 1196 : msg = "Do you want to input the points by hands ('s') " & mess(1199, 0) & " or choose the file holding these data  ('l') ?" & infarb("(by default 'l')", 16711680, stil)
				Case 1197 : msg = "The coordinates file could not be validated for the following reason : "
				' infarb here receives 65280, as in 916, and its result ends the message.
				Case 1198 : msg = "You will be able to use these data again after saving them in a file : yes/no " & infarb("(by default yes)", 65280, stil)
				' The format is two points, each as x:y, joined by '&'. 1184 and 1185 name exactly
				' these two separators when input lacks them.
				Case 1199 : msg = "(in the format : 'x1: y1&x2:y2')"
				' Same fixed-style suffix pattern as 645, with mess(62, 1).
				Case 1200 : msg = "Do you want to retrieve a parameter file ?" & mess(62, 1)
				Case 1201 : msg = "You must select a service/port/operation"
				Case 1202 : msg = "You must supply the URL of a web service 'wsdl' file"
				Case 1203 : msg = "An error occurred when trying to load the 'wsdl' file !"
				Case 1204 : msg = "You have to select a : "
				Case 1205 : msg = "Please replace the fields in the textbox 'parameters' by your own parameters"
				Case 1206 : msg = "One or several parameter fields are not set, please complete the form"
				Case 1207 : msg = "Do you want to enable update of the parameters file ?"
				Case 1208 : msg = "The file 'wsml' usually required was not found : an error will probably occur when sending the request"
				Case 1209 : msg = "You will have to enter the space name every time it will be asked to you"
				Case 1210 : msg = "Please enter your user name"
				Case 1211 : msg = "Please enter your password"
				Case 1212 : msg = "Identification and request data"
				Case 1213 : msg = "Please enter the stock's symbol"
				Case 1214 : msg = "Access to the service has failed for an undefined reason"
				Case 1215 : msg = "Your identification parameters could not be saved in : "
				Case 1216 : msg = "The stock value was not found among the tags 'value/valeur', 'last/dernier'; the whole set of tags of the request answer is listed in the listbox : please insert the value tag in the field result of the form and send the request again"
				Case 1217 : msg = "Do you want to get other quotations "
				Case 1218 : msg = "Do the downloaded data belong to an existing curve (1) or to a new one (2) ? "
				Case 1219 : msg = "Please select the numbers matching the abscissae and ordinates, and insert a ':' between the numbers"
				Case 1220 : msg = "Please type in the numbers matching the abscissae and ordinates : ex. '-1:0','10:11'"
				Case 1221 : msg = "The field selected is not a numeric value, do you want to retry ?"
				Case 1222 : msg = "The field selected is not a date, do you want to retry ?"
				Case 1223 : msg = "Please type in the date format of the data source : "
				' The six date formats are listed in one string separated by '**' and numbered 1
				' to 6, matching the prompt at 1223.
				Case 1224 : msg = "1=AAAA MM DD**2=AA MM DD**3=MM DD AA**4=MM DD AAAA**5=DD MM AA**6=DD MM AAAA"
				Case 1225 : msg = "Your new curve has only one point : this is an anomaly in this program. Do you want to insert another point by yourself or let the program simulate a 2° point (same coordinates than the 1°) ?"
				' The default note goes through infarb with 16711680 and stil and is appended
				' after the length limit.
				Case 1226 : msg = "Please type in the IP address of your intranet server (length limited to 25 char.) " & infarb("(by default : localhost)", 16711680, stil)
				Case 1227 : msg = "Do you want to save these web service parameters ? "
				Case 1228 : msg = "SOAP access parameters"
				' 1229 ends with a space and 1230 begins with '°'. Neither contains a number,
				' which is left to be placed between them.
				Case 1229 : msg = "Do you want to make a "
				Case 1230 : msg = "° web service query ? "
				Case 1231 : msg = "Your first parameter must receive a value"
				Case 1232 : msg = "You seem to use an invalid decimal separator, do you want nonetheless to continue ? "
				Case 1233 : msg = "Results table : title, value"
				Case 1234 : msg = "Web service data added to file : "
				' 1218 offers choices (1) and (2) and ends with a space. 1235 begins with 'or' and
				' offers (3) and (4), so the two together form one four-way question.
				Case 1235 : msg = "or do they belong to several existing curves (3) or new ones (4) ?"
				Case 1236 : msg = "Please note that several new curves and new and existing curves is not available"
				Case 1237 : msg = "Saving connection parameters :"
				Case 1238 : msg = "Saving values in a '.xy' file :"
				Case 1239 : msg = "Please check that fields are separated by : "
				Case 1240 : msg = "Do you want to update the parameters : "
				Case 1241 : msg = "user or stock symbole ? "
				Case 1242 : msg = "place of the abscissae and ordinates fields or date format used by the web service ? "
				Case 1243 : msg = "Your query has not succeeded, do you want to retry ? "
				Case 1244 : msg = "Possible cause : "
				Case 1245 : msg = "user or currency tokens"
				Case 1246 : msg = "Do you want to update a data file ?"
				Case 1247 : msg = "Data file update by web service"
				Case 1248 : msg = "Click on the connect command : if the text area goes to green click on the commands at the page bottom that get successively enabled. Otherwise there is a connection problème or the web service is not running."
				Case 1249 : msg = "Error while connecting to the service. It may be no more available. Please try another service."
				Case 1250 : msg = "the result of the request is in the clipboard"
				' This is the last label handled here. With no Case Else, any ind from 1252 to
				' 1299 matches nothing and keeps the empty msg.
				Case 1251 : msg = "An unrecoverable error has been met : the SOAP services seem not available on this computer. Try to reinstall the program or to install the SOAP Toolkit 3.0 (see the help)."

			End Select
		End If
		' Single exit point for both the messa2 branch and every Select branch. No error handler
		' is set in this function, so an exception raised by messa2, infarb or mess while building
		' the text propagates to the caller.
		Return msg
	End Function
End Module
