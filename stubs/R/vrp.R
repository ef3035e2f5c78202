# Stand-in for the platform's R functions: the .vdt helpers that VRPCore.RUtils calls and the
# functions that the icons' generated scripts call. RServer.R sources it, and so does the first
# line of a flow exported to an R script.
# .vdt: UTF-8, tab-separated; column names, type codes (1 string/factor, 2 integer, 3 real), then
# one line a row; an empty field is missing. A non-table object is written as a one-row table
# (R.object, R.class) and kept itself beside it as .rds.

vrp.typeCode <- function(v) if (is.integer(v) && !is.factor(v)) 2L else if (is.numeric(v)) 3L else 1L

vrp.readVdt <- function(path) {
  f <- strsplit(paste0(readLines(path, encoding = "UTF-8", warn = FALSE), "\t"), "\t", fixed = TRUE)
  rds <- sub("\\.vdt$", ".rds", path)
  if (identical(f[[1]], c("R.object", "R.class")) && file.exists(rds)) return(readRDS(rds))
  types <- as.integer(f[[2]])
  rows <- f[-(1:2)]
  cols <- lapply(seq_along(f[[1]]), function(j) {
    v <- vapply(rows, function(r) r[j], "")
    v[v == ""] <- NA
    switch(types[j], factor(v), as.integer(v), as.numeric(v))
  })
  as.data.frame(setNames(cols, f[[1]]), check.names = FALSE, stringsAsFactors = FALSE)
}

vrp.writeVdt <- function(x, path) {
  if (is.matrix(x)) x <- as.data.frame(x)
  if (!is.data.frame(x)) {
    saveRDS(x, sub("\\.vdt$", ".rds", path))
    x <- data.frame(R.object = deparse(substitute(x)), R.class = class(x)[1])
  }
  cols <- lapply(x, function(v) { v <- as.character(v); v[is.na(v)] <- ""; v })
  con <- file(path, "w", encoding = "UTF-8")
  on.exit(close(con))
  writeLines(c(paste(names(x), collapse = "\t"), paste(vapply(x, vrp.typeCode, 0L), collapse = "\t"),
               if (ncol(x)) do.call(paste, c(unname(cols), sep = "\t"))), con)
  invisible(TRUE)
}

# The object name in the global environment, read from its .vdt when absent, or again when that
# .vdt changed since it was read.
.vrp.read <- new.env()
vrp.bindVdt <- function(name, path) {
  t <- .vrp.read[[name]]
  if (!exists(name, globalenv()) || (!is.null(t) && file.exists(path) && t != file.mtime(path))) {
    assign(name, vrp.readVdt(path), globalenv())
    .vrp.read[[name]] <- file.mtime(path)
  }
  get(name, globalenv())
}

# Rows and columns, then each column's name and type code; no columns for a non-table object.
vrp.dfInfo <- function(x) {
  if (!is.data.frame(x)) x <- tryCatch(as.data.frame(x), error = function(e) data.frame())
  cat(nrow(x), "\t", ncol(x), "\n", sep = "")
  if (ncol(x)) cat(paste(names(x), vapply(x, vrp.typeCode, 0L), sep = "\t"), sep = "\n")
}

# k-means on colNames. Initial centers: a cluster count (setInitialCenters 1), the given row
# numbers (2) or the first `centers` rows (3); for 2 and 3 the center rows are analysed only with
# useCenters. The result holds the analysed rows with their cluster.
vrp.RKMeans <- function(input, colNames, setInitialCenters = 1, centers = 1, useCenters = FALSE,
                        iter.max = 10, seed = 0, seed.auto = FALSE) {
  if (!seed.auto) set.seed(seed)
  x <- input[, colNames, drop = FALSE]
  rows <- seq_len(nrow(x))
  if (setInitialCenters == 1) {
    km <- stats::kmeans(x, centers, iter.max = iter.max)
  } else {
    idx <- if (setInitialCenters == 2) centers else seq_len(centers)
    if (!useCenters) rows <- setdiff(rows, idx)
    km <- stats::kmeans(x[rows, , drop = FALSE], x[idx, , drop = FALSE], iter.max = iter.max)
  }
  result <- input[rows, , drop = FALSE]
  result$cluster <- as.integer(km$cluster)
  rownames(result) <- NULL
  list(result = result,
       resultCenters = data.frame(cluster = seq_len(nrow(km$centers)), km$centers, check.names = FALSE))
}

# Hierarchical clustering of the chosen columns: dist (euclidean, manhattan) or cluster::daisy
# (gower, which also takes string columns as factors), hclust with the method, cutree with k.
vrp.RHClust <- function(input, colNames, metric, method, k) {
  data <- input[, colNames, drop = FALSE]
  data[] <- lapply(data, function(v) if (is.character(v)) factor(v) else v)
  d <- if (metric == "gower") cluster::daisy(data, metric = "gower") else dist(data, method = metric)
  model <- hclust(d, method = method)
  result <- input
  result$cluster <- cutree(model, k = k)
  list(result = result, resultHclust = model)
}

# Plots a model (type "hclust": its dendrogram) to a new PNG file in the working directory, the
# user folder, and prints the file's path.
vrp.plotModel <- function(model, type) {
  file <- tempfile(pattern = type, tmpdir = getwd(), fileext = ".png")
  png(file, type = "cairo")
  plot(model)
  dev.off()
  cat(file, "\n", sep = "")
  invisible(file)
}

# t.test of column x against mu (y = c()), or of columns x and y with var.equal and paired.
vrp.RtTest <- function(input, mu, x, y, alternative, var.equal, paired) {
  tt <- if (length(y) == 0) {
    t.test(input[[x]], mu = mu, alternative = alternative)
  } else {
    t.test(input[[x]], input[[y]], alternative = alternative, var.equal = var.equal, paired = paired)
  }
  list(result = data.frame(t = tt$statistic, df = tt$parameter, p.value = tt$p.value,
                           conf.low = tt$conf.int[1], conf.high = tt$conf.int[2],
                           as.list(tt$estimate), alternative = tt$alternative,
                           check.names = FALSE, row.names = NULL))
}
