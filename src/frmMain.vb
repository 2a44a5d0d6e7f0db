' Holds the declaration half of the main window's form class: designer-created menu items, toolbar
' buttons, column headers and a timer, plus every constant and module-level field the form works
' with. Constants fall into groups: listing column indexes, file-record field indexes, settings
' tag names, status and dialog texts, icon keys and string patterns. The column indexes and the
' record indexes are separate numbering schemes, so a value from one must not index the other. The
' array fields start as Nothing and only hold data once something assigns them.
#Region " Imports "
Imports System.IO
Imports System.ComponentModel
Imports System.Threading
#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Windows Form Designer generated code (Код, создаваемый конструктором форм Windows)
    '-----------------------------------------------------
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Each control field is WithEvents, so any handler bound to it through a Handles clause
    ''' follows whichever instance is assigned; putting a new control into the field moves the
    ''' handlers with it.
    ''' </summary>
    Friend WithEvents popupFileCopy As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler can touch these controls
    ''' without marshalling.
    ''' </summary>
    Friend WithEvents tmrEnd As System.Windows.Forms.Timer
    Friend WithEvents mnuSettsAutoFind As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSettsRequestToWorkingMode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCmdFindFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbFindFiles As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuCmdSepa0 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMessAboutBadFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbSepa0 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuWriteOpenFileNames As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbPreviewInCorner As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuSettsShowImageInCorner As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmProjectsPath As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Four column headers with their own names, separate from the SUB_ index constants below.
    ''' </summary>
    Friend WithEvents contOpener As System.Windows.Forms.ColumnHeader
    Friend WithEvents refsOpener As System.Windows.Forms.ColumnHeader
    Friend WithEvents leftOpener As System.Windows.Forms.ColumnHeader
    Friend WithEvents rightOpener As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuCmdEmptyDel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbEmptyDel As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuSettsShowOnlySWFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSettsShowHiddenSWFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbShowAllFiles As System.Windows.Forms.ToolStripButton
    '-----------------------------------------------------

#Region " Declarations "
    '//////////////////////////////////// Constants ////////////////////////////////////
    '========================= Названия подложек в листинге ======================
    Private Const SUB_NAME As Integer = 0 : Private Const SUB_TYPE As Integer = 1 : Private Const SUB_SIZE As Integer = 2
    ''' <summary>
    ''' With SUB_NAME and SUB_TYPE above, these index listing columns; SUB_NAME = 0 reaches the
    ''' item's own text, because ListViewItem.SubItems(0) is the item Text, and higher values reach
    ''' the columns to its right.
    ''' </summary>
    Private Const SUB_DATE As Integer = 3 : Private Const SUB_OPEN As Integer = 4 : Private Const SUB_PNUM As Integer = 5
    ''' <summary>
    ''' SUB_USED and SUB_PATH_OTHER both equal 6, so either name reaches the same column; giving one
    ''' of them a new value would split them onto different columns.
    ''' </summary>
    Private Const SUB_USED As Integer = 6 : Private Const SUB_PATH_OTHER As Integer = 6 : Private Const SUB_REFS As Integer = 7
    ''' <summary>
    ''' SUB_DESI = 8 is the highest listing index, so a row needs nine sub-items (0..8) before it
    ''' can be addressed.
    ''' </summary>
    Private Const SUB_DESI As Integer = 8

    '================ Фильтры для выбора ссылки =======================
    Private Const CURR_VER_SW As String = "Текущая версия SolidWorks "
    Private Const SELECT_NEW_REFERENCE As String = "Выбор новой ссылки"
    ''' <summary>
    ''' Each filter is in the "description|pattern" form that FileDialog.Filter takes; joining the
    ''' two with "|" gives a dialog with two selectable filters.
    ''' </summary>
    Private Const FILTER_SLDPRT As String = "Детали SolidWorks (*.sldprt)|*.sldprt"
    Private Const FILTER_SLDASM As String = "Сборки SolidWorks (*.sldasm)|*.sldasm"
    '================ Сообщения в строке состояния =======================
    Private Const CONS_NOT_SEARCHING As String = "Поиск контейнеров не произведен"
    ''' <summary>
    ''' Status-bar texts for the state before any container or reference search has run.
    ''' </summary>
    Private Const REFS_NOT_SEARCHING As String = "Поиск ссылок не произведен"
    '======================= Сообщения при загрузке =======================
    Private Const SELECT_WORKING_MODE As String = _
                                    "Уважаемый пользователь, если Вы планируете:" & ControlChars.NewLine & _
                                    "- вносить изменения, нажмите на кнопку Да (Yes);" & ControlChars.NewLine & _
                                    "- только чтение, нажмите на кнопку Нет (No)." & ControlChars.NewLine & _
                                    ControlChars.NewLine & _
                                    "Для отказа от продолжения работы," & ControlChars.NewLine & _
                                    "нажмите на кнопку Отмена (Cancel)."
    '====================  Названия тегов в Тегах настроек =================
    Private Const PROJECTS_PATH As String = "ProjectsPath"
    ''' <summary>
    ''' Key names for stored settings; every value in this block is distinct, so no two settings
    ''' share a key.
    ''' </summary>
    Private Const WINDOW_LOC_SIZE As String = "WindowLocationAndSize"
    Private Const START_IN_CENTER As String = "StartInCenter"
    Private Const START_WITH_LAST_DIRS As String = "StartWithLastDirs"
    Private Const LAST_DIR_LEFT As String = "LastDirLeft"
    Private Const LAST_DIR_RIGHT As String = "LastDirRight"
    Private Const LAST_ACTIVE_PANEL_NAME As String = "LastActivePanelName"
    Private Const SPLIT_50_50 As String = "SplitFiftyFifty"
    Private Const REQUEST_TO_WORKING_MODE As String = "RequestToWorkingMode"
    Private Const AUTO_FIND As String = "AutoFind"
    Private Const CHECK_BEFORE_REPLACE As String = "CheckBeforeReplace"
    Private Const REQUEST_TO_DELETE As String = "RequestToDelete"
    Private Const SEND_TO_RECYCLEBIN As String = "SendToRecycleBin"
    Private Const SHOW_IMAGE As String = "ShowImage"
    Private Const SHOW_IMAGE_IN_CORNER As String = "ShowImageInCorner"
    Private Const SHOW_CONS_WITH_FILE_NAME As String = "ShowContainersWithFileName"
    Private Const SHOW_CONS_BY_SEL_FOLD As String = "ShowContainersBySelFolder"
    Private Const SHOW_REFS_BY_SEL_FOLD As String = "ShowReferencesBySelFolder"
    Private Const SHOW_DESI As String = "ShowDesigner"
    Private Const SHOW_ONLY_SW_FILES As String = "ShowOnlySWFiles"
    Private Const SHOW_HIDDEN_SW_FILES As String = "ShowHiddenSWFiles"
    ''' <summary>
    ''' One show-all-files setting per side, matching the left and right lists named by LV_L and
    ''' LV_R.
    ''' </summary>
    Private Const SHOW_ALL_FILES_L As String = "ShowAllFilesL"
    Private Const SHOW_ALL_FILES_R As String = "ShowAllFilesR"
    Private Const GO_TO_NEW_FOLD As String = "GoToNewFolder"
    Private Const MESS_ABOUT_BAD_FILES As String = "MessagesAboutBadFiles"
    Private Const SHOW_SEARCH_REPORT As String = "ShowSearchReport"
    Private Const WRITE_OPEN_FILE_NAMES As String = "WriteOpenFileNames"
    '=========================== Сообщения ================================
    Private Const FOLD_MIBETO As String = "MibeTo"
    ''' <summary>
    ''' Fixed folder names.
    ''' </summary>
    Private Const FOLD_BACKUP As String = "Backup"
    Private Const PROJECT_PATH_NOT_FOUND As String = "Не найден путь к файлу проекта"
    Private Const PROJECTS_PATHS_NOT_FOUND As String = "Не найдены пути к файлам проектов"
    Private Const FILES_NOT_FOUND As String = "Файлы для поиска ссылок не нйдены." & ControlChars.NewLine & _
                                              "Выберите Папку проектов в Настройки > Папка проектов"
    Private Const NOT_DATA_FROM_FILES As String = "Нет возможности получить данные из файлов:"
    Private Const NOT_USED As String = "Не применяется"
    Private Const IS_USED As String = "Применен"
    Private Const REFS_EXISTS As String = "Ссылки есть"
    Private Const CONS_NOT_FOUND As String = "Контейнеры не найдены"
    Private Const REFS_NOT_FOUND As String = "Ссылки не найдены"
    Private Const CONS_S1 As String = "Контейнеры "
    Private Const REFS_S1 As String = "Ссылки "
    Private Const FILE_WITH_NAME As String = "Файл с именем"
    Private Const ALREADY_EXIST As String = "уже существует"
    Private Const REFERENCE_NOT_REPLACED As String = "Ссылка не заменена"
    Private Const APP_RUN_BY_USER As String = "Программа запущена пользователем"
    Private Const APP_ALREADY_RUN_BY_USER As String = "Программа уже запущена пользователем "
    ''' <summary>
    ''' Inside a VB string literal a doubled quote gives one quote character, so the message shows
    ''' the read-only mode name in quotes.
    ''' </summary>
    Private Const CONTINUE_READ_ONLY As String = "Во избежание ошибок не допускается" & ControlChars.NewLine & _
                                                 "запуск более одного экземпляра программы." & ControlChars.NewLine & _
                                                 ControlChars.NewLine & _
                                                 "Продолжить работу в режиме ""Только чтение""?"
    Private Const FILE_CONTAINER As String = "Файл-контейнер"
    Private Const NO_REPLACED_FILE_CONTAINER As String = "не заменен на файл-контейнер"
    Private Const CONS_FOR_FOLDS_OFF As String = "Показ контейнеров для папок отключен в настройках"
    Private Const REFS_FOR_FOLDS_OFF As String = "Показ ссылок для папок отключен в настройках"

    ''' <summary>
    ''' Progress texts, each ending in three dots, one per long-running file operation.
    ''' </summary>
    Private Const BACKUPING_CONTAINER_3P As String = "Резервирование контейнера ..."
    Private Const DELETING_BACKUP_COPIES_3P As String = "Удаление резервных копий ..."
    Private Const RESTORE_CONTAINERS_3P As String = "Восстановление контейнеров ..."
    Private Const CHECKING_REF_REPLACE_3P As String = "Проверка замены ссылки ..."
    Private Const COPYING_FILE_3P As String = "Копирование файла ..."
    Private Const DELETING_FILE_3P As String = "Удаление файла ..."
    Private Const UPDATING_PANELS_3P As String = "Обновление панелей ..."
    Private Const RENAMING_3P As String = "Переименование ..."
    Private Const MOVING_3P As String = "Перемещение ..."

    '=============================== Константы для Колонок =================================
    '------ Колонки файла -----------------
    Private Const F_NAME As Integer = 0 : Private Const F_EXTE As Integer = 1 : Private Const F_SIZE As Integer = 2
    ''' <summary>
    ''' File-record field indexes, numbered apart from the SUB_ listing indexes: F_DESI is 6 while
    ''' SUB_DESI is 8, and F_OPEN and SUB_OPEN agree only by chance at 4.
    ''' </summary>
    Private Const F_TIME As Integer = 3 : Private Const F_OPEN As Integer = 4 : Private Const F_PNUM As Integer = 5
    Private Const F_DESI As Integer = 6 : Private Const F_ICON As Integer = 7 : Private Const F_COLR As Integer = 8
    Private Const F_PATH As Integer = 9
    ''' <summary>
    ''' F_PATH_OTHER is 10 here but SUB_PATH_OTHER is 6, so record and listing positions for the
    ''' same data differ.
    ''' </summary>
    Private Const F_PATH_OTHER As Integer = 10 : Private Const F_USED As Integer = 11
    Private Const F_REFS As Integer = 12
    ''' <summary>
    ''' F_MAX = F_REFS = 12, so an array dimensioned (F_MAX) has 13 slots, 0..12, one per F_ index;
    ''' a field added after F_REFS needs F_MAX moved as well.
    ''' </summary>
    Private Const F_MAX As Integer = F_REFS
    '------------------------------ Элементы для Листингов ---------------------------------
    Private Const FOLDS_COLON As String = "Папок: "
    Private Const FILES_COLON As String = "файлов: "
    ''' <summary>
    ''' Four list names; of these only LV_L and LV_R fit MASK_LV_LR.
    ''' </summary>
    Private Const LV_CONS As String = "lvCons"
    Private Const LV_REFS As String = "lvRefs"
    Private Const LV_L As String = "lvL"
    Private Const LV_R As String = "lvR"
    ''' <summary>
    ''' Read as a Like pattern, this matches exactly three characters: "lvL" Like "lv[LR]" is True,
    ''' "lvCons" Like "lv[LR]" is False.
    ''' </summary>
    Private Const MASK_LV_LR As String = "lv[LR]"
    ''' <summary>
    ''' The c suffix makes these Char literals, not one-character strings.
    ''' </summary>
    Private Const RND_L As Char = "("c
    Private Const RND_R As Char = ")"c
    Private Const BULLET As String = "•"
    Private Const COLON As String = ":"
    ''' <summary>
    ''' ".." is the standard parent-directory entry in file system paths.
    ''' </summary>
    Private Const DIR_UP As String = ".."
    Private Const FOLDER As String = "Папка"
    Private Const OLD_VERSIONS As String = "OldVersions"
    ''' <summary>
    ''' Read as Like patterns, each ? takes exactly one character: "abcrep" Like "???rep" is True,
    ''' "sldasmrep" is False because six characters precede "rep", and "abcnorep" Like "???norep" is
    ''' True.
    ''' </summary>
    Private Const MASK_REP As String = "???rep"
    Private Const MASK_NOREP As String = "???norep"
    Private Const PATH_NOT_FOUND As String = "Путь к Папке проектов не найден"
    Private Const FOLDER_NOT_FOUND As String = "Не найдена папка: "
    Private Const INVALID_ENTRY_NAME As String = "Недопустимое имя "
    ''' <summary>
    ''' The text ends with a question, so it reads as a yes-or-no prompt.
    ''' </summary>
    Private Const ATTENTION As String = "Внимание! Отмечены не все виды контейнеров." & ControlChars.NewLine & _
                                        "Ссылка в контейнере, отсутствующем в списке," & ControlChars.NewLine & _
                                        "не будет заменена." & ControlChars.NewLine & _
                                        ControlChars.NewLine & _
                                        "Все равно продолжить?"
    Private Const INPUT_MAKE_DIR As String = "Создать новый каталог (папку):"
    Private Const INPUT_PART_NUMBER As String = "Введите новое значение Part Number:"
    ''' <summary>
    ''' INPUT_FILE_NAME and INPUT_FILE_NAME_AFTER_MOVE ask for a name without its extension.
    ''' </summary>
    Private Const INPUT_FILE_NAME As String = "Введите новое имя файла" & ControlChars.NewLine & _
                                              "(без расширения):"
    Private Const INPUT_FILE_NAME_AFTER_MOVE As String = "Введите имя файла после перемещения" & ControlChars.NewLine & _
                                                         "(без расширения):"
    '------------------------------ Иконки ---------------------------------
    Private Const ICON_SLDASM As String = "sldasm"
    ''' <summary>
    ''' Icon keys are all lower case and distinct.
    ''' </summary>
    Private Const ICON_SLDPRT As String = "sldprt"
    Private Const ICON_SLDDRW As String = "slddrw"
    Private Const ICON_SLDASM_OLE As String = "sldasmole"
    Private Const ICON_SLDPRT_OLE As String = "sldprtole"
    Private Const ICON_SLDPRT_SLDPRT As String = "sldprtsldprt"
    Private Const ICON_SLDPRT_SLDASM As String = "sldprtsldasm"
    Private Const ICON_NO_EXT As String = "icon_no_ext"
    Private Const ICON_NOT_FOUND As String = "icon_not_found"
    Private Const ICON_FLD_COLL As String = "fld_coll"
    Private Const ICON_FLD_EXP As String = "fld_exp"
    Private Const ICON_FLD As String = "fld"
    Private Const ICON_REFS_REPLACEABLE As String = "refsreplaceable"
    Private Const ICON_REFS_NOREPLACEABLE As String = "refsnoreplaceable"
    Private Const ICON_USING As String = "using"
    Private Const ICON_REFER As String = "refer"
    Private Const ICON_SCAN As String = "scan"
    Private Const ICON_REPLACE As String = "replace"
    ''' <summary>
    ''' SUFF_REP and SUFF_NOREP equal the endings of MASK_REP and MASK_NOREP.
    ''' </summary>
    Private Const SUFF_REP As String = "rep"
    Private Const SUFF_NOREP As String = "norep"
    Private Const SUFF_NOT_SEARCH As String = "notsearch"
    Private Const SUFF_NOT_FOUND As String = "notfound"
    ''' <summary>
    ''' Both values are known color names that Color.FromName accepts.
    ''' </summary>
    Private Const COLOR_LABEL_ACTIVE As String = "DarkMagenta"
    Private Const COLOR_LABEL_INACTIVE As String = "ButtonShadow"
    Private Const S_FROM_S As String = " из "
    ''' <summary>
    ''' Equals what Color.ToString returns for the named color GrayText, so it compares with the
    ''' text form of a color, not a Color value.
    ''' </summary>
    Private Const COLOR_GRAY_TEXT As String = "Color [GrayText]"

    '======================================== DECLARATIONS  ==================================================
    '============================= Массивы файлов ==============================================
    Private mArrSwFiles() As String                                      ' Массив файлов sld*
    ''' <summary>
    ''' Arrays declared without bounds are Nothing until assigned or ReDim'd; Length or UBound on a
    ''' Nothing array throws, so any reader must allow for the unassigned state.
    ''' </summary>
    Private mArrSwPnums() As String
    Private mArrSwCons() As String                                       ' Массив контейнеров
    Private mArrSwRefs() As String                                       ' Массив ссылок
    Private mArrFiles() As String
    ''' <summary>
    ''' mArrFiles and mArrFolds carry no Sw prefix, unlike the four arrays above them.
    ''' </summary>
    Private mArrFolds() As String
    '----------- Переменные Управления -----------------------
    ' Индикатор работы поиска
    ' Флаг изменения значения в Выборе папки
    ' Признак переименования файла
    ' Признак копирования файла
    ' Признак создания каталога
    '----------- Рабочие переменные (Активная панель ...) -----------------------
    ' Признак получения фокуса любой из панелей
    ' признак наличия выбранных элементов в листинге
    ' Объект для хранения фокусного элемента
    Private moListViewItemFocused As ListViewItem
    '----------- Рабочие переменные (Выбор папки ...) -----------------------
    ' Признак выбора файла
    ' Признак открытия новой папки
    ' Выбор вручную новой ссылки
    ' Признак открытия нового проекта
    ' Загрузка программы при запуске
    ' Пути к файлам проектов
    Private mProjectsPaths() As String
#End Region

#Region " Строки замены ... "
    '------------------------------------ Строки замены ... ----------------------------------------------
    ' no_
    Private Const NO_ As String = "no_"
    ''' <summary>
    ''' SYM_YA holds the Cyrillic capital letter Ya; MINUS_1 is the integer -1.
    ''' </summary>
    Private Const SYM_YA As String = "Я"
    Private Const MINUS_1 As Integer = -1
    ' _
    Private Const ULINE As String = "_"
    ' _*
    Private Const UL_AST As String = "_*"
    ''' <summary>
    ''' As Like patterns, "_*" matches text starting with an underscore and "*_" text ending with
    ''' one.
    ''' </summary>
    Private Const AST_UL As String = "*_"
    ' __
    Private Const ULINE2 As String = "__"
    ' __*
    Private Const UL2_AST As String = "__*"
    ''' <summary>
    ''' Same as above with two underscores: "__*" needs the text to start with "__", "*__" to end
    ''' with it.
    ''' </summary>
    Private Const AST_UL2 As String = "*__"
    ' ___
    Private Const ULINE3 As String = "___"
    ' ___*
    Private Const UL3_AST As String = "___*"
    ''' <summary>
    ''' With three underscores: "___abc" Like "___*" is True, "__abc" is False.
    ''' </summary>
    Private Const AST_UL3 As String = "*___"
    ' /
    Private Const SLASH As String = "/"
#End Region

End Class
