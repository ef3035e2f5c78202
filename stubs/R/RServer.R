# Stand-in for the platform's R server (RServer.R): one R process that VRPCore.RUtils starts with
# Rscript from the host's command folder, working in the user folder. It reads R code on standard
# input up to a line "#@VRP-END@#", evaluates it in the global environment, writes what R prints
# (visible values as at the R prompt, messages and warnings too), then "#@VRP-OK@#", or the error
# and "#@VRP-ERROR@#". Objects live until the process ends (its standard input closes).
local({
  args <- commandArgs(FALSE)
  source(file.path(dirname(sub("^--file=", "", args[grep("^--file=", args)])), "vrp.R"))
})
options(warn = 1)
sink(stdout(), type = "message")
local({
  con <- file("stdin")
  open(con)
  repeat {
    code <- character(0)
    repeat {
      line <- readLines(con, n = 1, warn = FALSE)
      if (length(line) == 0) quit(save = "no")
      if (line == "#@VRP-END@#") break
      code <- c(code, line)
    }
    status <- tryCatch({
      for (e in parse(text = code, keep.source = FALSE)) {
        v <- withVisible(eval(e, globalenv()))
        if (v$visible) print(v$value)
      }
      "#@VRP-OK@#"
    }, error = function(e) {
      cat("Error: ", conditionMessage(e), "\n", sep = "")
      "#@VRP-ERROR@#"
    })
    cat(status, "\n", sep = "")
    flush(stdout())
  }
})
